''' <summary>
''' Carries one imported order line: its plant and assembly line objects, order identifiers, job
''' name, purchaser, description, quantity, dates, shipped flag and order-section counters, on top
''' of what scOrderLinesExt supplies. The plant and assembly line ids are not stored here but read
''' and written through the contained scPlants and scLevels objects, so replacing those objects also
''' changes the ids. Every other property maps directly onto its own field. FOLineSLSS only
''' concatenates the stored parts and cannot be used to parse them.
''' </summary>
Public Class scOrderImportInfo 'provide Order, Order Details, and assembly line info for import PO processing
    Inherits scOrderLinesExt
    ''' <summary>
    ''' Both contained objects are created with the instance, so SEPlantId and AssemblyLineId work
    ''' before any plant or level is assigned.
    ''' </summary>
    Private _SEPlant As New scPlants
    Private _AssemblyLine As New scLevels
    Private _OrderId As Integer = 0
    Private _OrderFO As String = ""
    Private _OrderJobName As String = ""
    Private _OrderPurchaser As String = ""
    ''' <summary>
    ''' Has no initializer, so OrderLineDesc1 returns Nothing until set, unlike the empty-string
    ''' defaults around it.
    ''' </summary>
    Private _OrderLineDesc1 As String
    Private _OrderLineNum As String = ""
    Private _OrderLineQty As Integer = 1
    ''' <summary>
    ''' SS and SL start empty here, unlike scOrderData, so FOLineSLSS on a fresh instance holds only
    ''' whatever order number and line number were set.
    ''' </summary>
    Private _OrderLineSS As String = ""
    Private _OrderLineSL As String = ""
    Private _OrderLineTargetDt As System.DateTime = CDate("01/01/1901")
    Private _OrderLineShipDt As System.DateTime = CDate("01/01/1901")
    Private _OrderLineShippedDt As System.DateTime = CDate("01/01/1901")
    Private _OrderLineShipped As Boolean = False

    'for order section updates, we assume there will only ever be one record entered in this table per order
    Private _OrdSectsId As Integer = 0
    Private _OrdSectsNum As Integer = 0
    Private _OrdSectsCnt As Integer = 0

    ''' <summary>
    ''' Reads and writes PlantId on the current scPlants object instead of keeping its own copy.
    ''' </summary>
    Public Property SEPlantId() As Integer
        Get
            Return _SEPlant.PlantId
        End Get
        Set(ByVal value As Integer)
            _SEPlant.PlantId = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the whole plant object; assigning Nothing makes any later SEPlantId access raise a
    ''' NullReferenceException.
    ''' </summary>
    Public Property SEPlant() As scPlants
        Get
            Return _SEPlant
        End Get
        Set(ByVal value As scPlants)
            _SEPlant = value
        End Set
    End Property

    ''' <summary>
    ''' Like SEPlantId, this forwards to LevelId on the current scLevels object.
    ''' </summary>
    Public Property AssemblyLineId() As Integer
        Get
            Return _AssemblyLine.LevelId
        End Get
        Set(ByVal value As Integer)
            _AssemblyLine.LevelId = value
        End Set
    End Property

    Public Property AssemblyLine() As scLevels
        Get
            Return _AssemblyLine
        End Get
        Set(ByVal value As scLevels)
            _AssemblyLine = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only; the abbreviation can only be changed through the scLevels object itself.
    ''' </summary>
    Public ReadOnly Property AssemblyLineAbbrv() As String
        Get
            Return _AssemblyLine.LevelAbbrv
        End Get
    End Property


    Public Property OrderId() As Integer
        Get
            Return _OrderId
        End Get
        Set(ByVal value As Integer)
            _OrderId = value
        End Set
    End Property

    Public Property OrderFO() As String
        Get
            Return _OrderFO
        End Get
        Set(ByVal value As String)
            _OrderFO = value
        End Set
    End Property

    ''' <summary>
    ''' Read-only concatenation of order number, line number, SL and SS with no separators or length
    ''' check.
    ''' </summary>
    Public ReadOnly Property FOLineSLSS() As String
        Get
            Return _OrderFO + _OrderLineNum + _OrderLineSL + _OrderLineSS
        End Get
    End Property

    Public Property OrderJobName() As String
        Get
            Return _OrderJobName
        End Get
        Set(ByVal value As String)
            _OrderJobName = value
        End Set
    End Property

    Public Property OrderPurchaser() As String
        Get
            Return _OrderPurchaser
        End Get
        Set(ByVal value As String)
            _OrderPurchaser = value
        End Set
    End Property


    Public Property OrderLineDesc1() As String
        Get
            Return _OrderLineDesc1
        End Get
        Set(ByVal value As String)
            _OrderLineDesc1 = value
        End Set
    End Property

    Public Property OrderLineNum() As String
        Get
            Return _OrderLineNum
        End Get
        Set(ByVal value As String)
            _OrderLineNum = value
        End Set
    End Property

    Public Property OrderLineQty() As Integer
        Get
            Return _OrderLineQty
        End Get
        Set(ByVal value As Integer)
            _OrderLineQty = value
        End Set
    End Property

    Public Property OrderLineSS() As String
        Get
            Return _OrderLineSS
        End Get
        Set(ByVal value As String)
            _OrderLineSS = value
        End Set
    End Property

    Public Property OrderLineSL() As String
        Get
            Return _OrderLineSL
        End Get
        Set(ByVal value As String)
            _OrderLineSL = value
        End Set
    End Property

    Public Property OrderLineTargetDt() As System.DateTime
        Get
            Return _OrderLineTargetDt
        End Get
        Set(ByVal value As System.DateTime)
            _OrderLineTargetDt = value
        End Set
    End Property

    Public Property OrderLineShipDt() As System.DateTime
        Get
            Return _OrderLineShipDt
        End Get
        Set(ByVal value As System.DateTime)
            _OrderLineShipDt = value
        End Set
    End Property


    ''' <summary>
    ''' Stored separately from OrderLineShipDt and the OrderLineShipped flag; setting one does not
    ''' update the others.
    ''' </summary>
    Public Property OrderLineShippedDt() As System.DateTime
        Get
            Return _OrderLineShippedDt
        End Get
        Set(ByVal value As System.DateTime)
            _OrderLineShippedDt = value
        End Set
    End Property

    Public Property OrderLineShipped() As Boolean
        Get
            Return _OrderLineShipped
        End Get
        Set(ByVal value As Boolean)
            _OrderLineShipped = value
        End Set
    End Property

    Public Property OrdSectsId() As Integer
        Get
            Return _OrdSectsId
        End Get
        Set(ByVal value As Integer)
            _OrdSectsId = value
        End Set
    End Property

    Public Property OrdSectsNum() As Integer
        Get
            Return _OrdSectsNum
        End Get
        Set(ByVal value As Integer)
            _OrdSectsNum = value
        End Set
    End Property

    ''' <summary>
    ''' Stored independently of OrdSectsNum; nothing here checks that the number falls within the
    ''' count.
    ''' </summary>
    Public Property OrdSectsCnt() As Integer
        Get
            Return _OrdSectsCnt
        End Get
        Set(ByVal value As Integer)
            _OrdSectsCnt = value
        End Set
    End Property
End Class
