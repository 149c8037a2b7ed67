''' <summary>
''' Holds an item master row: part number, kanban code, two descriptions, cost figures, vendor,
''' routing and item type. Field initializers give every string an empty default and every number
''' zero, so a new object has no Nothing strings. ToString lays out four text fields in fixed-width
''' columns. No property validates or trims, and several properties have names that differ from
''' their fields, which matters because ToString reads the fields directly.
''' </summary>
Public Class scItemMaster
    Public Overrides Function ToString() As String
        Dim str As String
        Dim pn As String
        ' PadRight only widens and never cuts: a two-character part number gets 13 trailing spaces
        ' to reach 15, while an 18-character one stays 18 and pushes later columns right. A
        ' Nothing value set through the property makes this throw.
        pn = _PartNum.PadRight(15)
        Dim d1, d2 As String
        d1 = _Desc1.PadRight(25)
        d2 = _Desc2.PadRight(25)
        Dim m As String
        m = _OfoKan.PadRight(6)
        ' When all four values fit their widths, the line is exactly 78 characters: 15 + 3 + 25 +
        ' 2 + 25 + 2 + 6.
        str = pn & " - " & d1 & ", " & d2 & ", " & m

        Return str
    End Function
    ''' <summary>
    ''' NonConfId and AssyPartId are zero until set, and ToString ignores them.
    ''' </summary>
    Private _NonConfId As Integer = 0
    Public Property NonConfId() As Integer
        Get
            Return _NonConfId
        End Get
        Set(ByVal value As Integer)
            _NonConfId = value
        End Set
    End Property


    Private _AssyPartId As Integer = 0
    Public Property AssyPartId() As Integer
        Get
            Return _AssyPartId
        End Get
        Set(ByVal value As Integer)
            _AssyPartId = value
        End Set
    End Property

    Private _PartNum As String = ""
    ''' <summary>
    ''' Wraps _PartNum, the field ToString pads to 15 characters.
    ''' </summary>
    Public Property AssyPartNumber() As String
        Get
            Return _PartNum
        End Get
        Set(ByVal value As String)
            _PartNum = value
        End Set
    End Property

    ''' <summary>
    ''' A Byte starting at 0; this class gives no meaning to its values, and the same holds for
    ''' AssyPartActive.
    ''' </summary>
    Private _BuyMake As Byte = 0
    Public Property BuyMake() As Byte
        Get
            Return _BuyMake
        End Get
        Set(ByVal value As Byte)
            _BuyMake = value
        End Set
    End Property

    Private _OfoKan As String = ""
    ''' <summary>
    ''' Wraps _OfoKan, the last ToString column, padded to 6.
    ''' </summary>
    Public Property OFOKanban() As String
        Get
            Return _OfoKan
        End Get
        Set(ByVal value As String)
            _OfoKan = value
        End Set
    End Property

    Private _Desc1 As String = ""
    ''' <summary>
    ''' Description1 and Description2 wrap _Desc1 and _Desc2, the two 25-wide ToString columns.
    ''' </summary>
    Public Property Description1() As String
        Get
            Return _Desc1
        End Get
        Set(ByVal value As String)
            _Desc1 = value
        End Set
    End Property

    Private _Desc2 As String = ""
    Public Property Description2() As String
        Get
            Return _Desc2
        End Get
        Set(ByVal value As String)
            _Desc2 = value
        End Set
    End Property

    Private _AssyPartActive As Byte = 0
    Public Property AssyPartActive() As Byte
        Get
            Return _AssyPartActive
        End Get
        Set(ByVal value As Byte)
            _AssyPartActive = value
        End Set
    End Property

    ''' <summary>
    ''' The initializer runs for each new object, so each instance carries the local time it was
    ''' created until DateAdded is set.
    ''' </summary>
    Private _DateAdded As DateTime = Date.Now()
    Public Property DateAdded() As DateTime
        Get
            Return _DateAdded
        End Get
        Set(ByVal value As DateTime)
            _DateAdded = value
        End Set
    End Property

    ''' <summary>
    ''' Starts as "x" rather than empty, unlike the other strings here.
    ''' </summary>
    Private _CostCode As String = "x"
    Public Property CostCode() As String
        Get
            Return _CostCode
        End Get
        Set(ByVal value As String)
            _CostCode = value
        End Set
    End Property

    Private _UOM As String = ""
    Public Property UOM() As String
        Get
            Return _UOM
        End Get
        Set(ByVal value As String)
            _UOM = value
        End Set
    End Property

    ''' <summary>
    ''' Nothing assigned to a Decimal gives its default, 0, so every cost starts at zero; an unset
    ''' cost cannot be told apart from a real zero.
    ''' </summary>
    Private _UnitCost As Decimal = Nothing
    Public Property UnitCost() As Decimal
        Get
            Return _UnitCost
        End Get
        Set(ByVal value As Decimal)
            _UnitCost = value
        End Set
    End Property

    Private _LaborCost As Decimal = Nothing
    Public Property LaborCost() As Decimal
        Get
            Return _LaborCost
        End Get
        Set(ByVal value As Decimal)
            _LaborCost = value
        End Set
    End Property

    Private _MaterialCost As Decimal = Nothing
    Public Property MaterialCost() As Decimal
        Get
            Return _MaterialCost
        End Get
        Set(ByVal value As Decimal)
            _MaterialCost = value
        End Set
    End Property

    Private _OverHeadCost As Decimal = Nothing
    Public Property OverHeadCost() As Decimal
        Get
            Return _OverHeadCost
        End Get
        Set(ByVal value As Decimal)
            _OverHeadCost = value
        End Set
    End Property

    ''' <summary>
    ''' These four Decimals also start at 0 through Nothing and are stored as given.
    ''' </summary>
    Private _O08FBUR As Decimal = Nothing
    Public Property O08FBUR() As Decimal
        Get
            Return _O08FBUR
        End Get
        Set(ByVal value As Decimal)
            _O08FBUR = value
        End Set
    End Property

    Private _O09PBUR As Decimal = Nothing
    Public Property O09PBUR() As Decimal
        Get
            Return _O09PBUR
        End Get
        Set(ByVal value As Decimal)
            _O09PBUR = value
        End Set
    End Property

    Private _O10AMU As Decimal = Nothing
    Public Property O10AMU() As Decimal
        Get
            Return _O10AMU
        End Get
        Set(ByVal value As Decimal)
            _O10AMU = value
        End Set
    End Property

    Private _O11VBUR As Decimal = Nothing
    Public Property O11VBUR() As Decimal
        Get
            Return _O11VBUR
        End Get
        Set(ByVal value As Decimal)
            _O11VBUR = value
        End Set
    End Property

    Private _Vendor As String = ""
    Public Property Vendor() As String
        Get
            Return _Vendor
        End Get
        Set(ByVal value As String)
            _Vendor = value
        End Set
    End Property

    ''' <summary>
    ''' Routing and ItemType are plain Integers, 0 by default, with no range check.
    ''' </summary>
    Private _Routing As Integer = 0
    Public Property Routing() As Integer
        Get
            Return _Routing
        End Get
        Set(ByVal value As Integer)
            _Routing = value
        End Set
    End Property

    Private _ItemType As Integer = 0
    Public Property ItemType() As Integer
        Get
            Return _ItemType
        End Get
        Set(ByVal value As Integer)
            _ItemType = value
        End Set
    End Property

End Class
