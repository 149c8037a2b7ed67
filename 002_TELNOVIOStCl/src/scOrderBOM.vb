''' <summary>
''' Holds one order's bill of materials in memory: scOrderBOM carries the header text for group,
''' order number, job and paint color, and owns a list of scExpBom rows, one per part line. Neither
''' class computes, validates or links anything it stores, so any relation between PartQtyPer and
''' PartQtyTotal, or between BomLevel and ParentPart, must be kept by the code that fills them.
''' Every constructor sets each string to an empty string and each number to zero, so a new object
''' returns no Nothing values until a setter assigns one.
''' </summary>
Public Class scOrderBOM

    Private _GroupNam As String
    Private _OrderNum As String
    Private _JobNam As String
    Private _PtColor As String
    ''' <summary>
    ''' This field is created empty in both constructors and handed out directly by BomPartsList, so
    ''' callers add rows by changing the returned list.
    ''' </summary>
    Private _BomPartsList As List(Of scExpBom)

    ''' <summary>
    ''' The parameterless form leaves all four header fields empty and starts an empty parts list,
    ''' so BomPartsList can be added to at once.
    ''' </summary>
    Public Sub New()
        _GroupNam = ""
        _OrderNum = ""
        _JobNam = ""
        _PtColor = ""
        _BomPartsList = New List(Of scExpBom)
    End Sub

    ''' <summary>
    ''' The four header values are stored exactly as passed, without trimming or checks, and the
    ''' parts list still starts empty; rows go in afterwards through BomPartsList.
    ''' </summary>
    Public Sub New(lGroupName As String, lOrderNumber As String, lJobName As String, lPaintColor As String)
        _GroupNam = lGroupName
        _OrderNum = lOrderNumber
        _JobNam = lJobName
        _PtColor = lPaintColor
        _BomPartsList = New List(Of scExpBom)
    End Sub

    Public Property GroupName() As String
        Get
            Return _GroupNam
        End Get
        Set(ByVal value As String)
            _GroupNam = value
        End Set
    End Property

    Public Property OrderNumber() As String
        Get
            Return _OrderNum
        End Get
        Set(ByVal value As String)
            _OrderNum = value
        End Set
    End Property

    Public Property JobName() As String
        Get
            Return _JobNam
        End Get
        Set(ByVal value As String)
            _JobNam = value
        End Set
    End Property

    Public Property PaintColor() As String
        Get
            Return _PtColor
        End Get
        Set(ByVal value As String)
            _PtColor = value
        End Set
    End Property

    ''' <summary>
    ''' Get returns the live list, not a copy, so adding or removing rows through it changes this
    ''' order. Set replaces the reference, so after an assignment this order and the caller share
    ''' one list, and assigning Nothing leaves no list to add rows to.
    ''' </summary>
    Public Property BomPartsList() As List(Of scExpBom)
        Get
            Return _BomPartsList
        End Get
        Set(ByVal value As List(Of scExpBom))
            _BomPartsList = value
        End Set
    End Property
End Class
''' <summary>
''' One BOM line of an order: a flat record whose fields are independent of each other. Nothing here
''' ties it to its scOrderBOM, and a row could sit in more than one order's list.
''' </summary>
Public Class scExpBom
    Private _BomItemId As Integer
    Private _PartNumber As String
    Private _PartDesc As String
    ''' <summary>
    ''' Kept apart from _PartQtyTotal: this class never derives one quantity from the other, so the
    ''' code that loads a row must set both.
    ''' </summary>
    Private _PartQtyPer As Double
    Private _PartQtyTotal As Double
    Private _PartUOM As String
    Private _PartLoc1 As String
    Private _PartLoc2 As String
    Private _ANSI61Loc As String
    Private _ShipSplt As String
    Private _SectionNum As String
    Private _WorkCell As String
    Private _FindNum As String
    ''' <summary>
    ''' Being a Short, this holds only -32768 to 32767; it starts at 0 and is not checked against
    ''' _ParentPart.
    ''' </summary>
    Private _BOMLevel As Short
    Private _ParentPart As String
    Private _PartMat As String

    ''' <summary>
    ''' Starts the id, both quantities and the level at zero and every text field empty, so an
    ''' unfilled row reads as blank rather than Nothing.
    ''' </summary>
    Sub New()
        _BomItemId = 0
        _PartNumber = ""
        _PartDesc = ""
        _PartQtyPer = 0
        _PartQtyTotal = 0
        _PartUOM = ""
        _PartLoc1 = ""
        _PartLoc2 = ""
        _ANSI61Loc = ""
        _ShipSplt = ""
        _SectionNum = ""
        _WorkCell = ""
        _FindNum = ""
        _BOMLevel = 0
        _ParentPart = ""
        _PartMat = ""
    End Sub

    Public Property BomItemId() As Integer
        Get
            Return _BomItemId
        End Get
        Set(ByVal value As Integer)
            _BomItemId = value
        End Set
    End Property
    Public Property PartNumber() As String
        Get
            Return _PartNumber
        End Get
        Set(ByVal value As String)
            _PartNumber = value
        End Set
    End Property
    Public Property PartDesc() As String
        Get
            Return _PartDesc
        End Get
        Set(ByVal value As String)
            _PartDesc = value
        End Set
    End Property
    Public Property PartQtyPer() As Double
        Get
            Return _PartQtyPer
        End Get
        Set(ByVal value As Double)
            _PartQtyPer = value
        End Set
    End Property
    Public Property PartQtyTotal() As Double
        Get
            Return _PartQtyTotal
        End Get
        Set(ByVal value As Double)
            _PartQtyTotal = value
        End Set
    End Property
    Public Property PartUOM() As String
        Get
            Return _PartUOM
        End Get
        Set(ByVal value As String)
            _PartUOM = value
        End Set
    End Property
    Public Property PartLoc1() As String
        Get
            Return _PartLoc1
        End Get
        Set(ByVal value As String)
            _PartLoc1 = value
        End Set
    End Property
    Public Property PartLoc2() As String
        Get
            Return _PartLoc2
        End Get
        Set(ByVal value As String)
            _PartLoc2 = value
        End Set
    End Property
    Public Property ANSI61Loc() As String
        Get
            Return _ANSI61Loc
        End Get
        Set(ByVal value As String)
            _ANSI61Loc = value
        End Set
    End Property
    Public Property ShipSplt() As String
        Get
            Return _ShipSplt
        End Get
        Set(ByVal value As String)
            _ShipSplt = value
        End Set
    End Property
    Public Property SectionNum() As String
        Get
            Return _SectionNum
        End Get
        Set(ByVal value As String)
            _SectionNum = value
        End Set
    End Property
    Public Property WorkCell() As String
        Get
            Return _WorkCell
        End Get
        Set(ByVal value As String)
            _WorkCell = value
        End Set
    End Property
    Public Property FindNum() As String
        Get
            Return _FindNum
        End Get
        Set(ByVal value As String)
            _FindNum = value
        End Set
    End Property
    Public Property BomLevel() As Short
        Get
            Return _BOMLevel
        End Get
        Set(ByVal value As Short)
            _BOMLevel = value
        End Set
    End Property
    Public Property ParentPart() As String
        Get
            Return _ParentPart
        End Get
        Set(ByVal value As String)
            _ParentPart = value
        End Set
    End Property
    Public Property PartMat() As String
        Get
            Return _PartMat
        End Get
        Set(ByVal value As String)
            _PartMat = value
        End Set
    End Property

End Class
