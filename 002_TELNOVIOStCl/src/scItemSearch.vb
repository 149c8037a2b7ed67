''' <summary>
''' Holds a reduced item record with part number, kanban code, two descriptions, BuyMake and
''' AssyPartActive bytes, date added, unit of measure, unit cost and vendor. It formats them with
''' the same fixed-width ToString as scItemMaster. Values are stored as given, and field
''' initializers make strings empty and numbers zero.
''' </summary>
Public Class scItemSearch
    Public Overrides Function ToString() As String
        Dim str As String
        Dim pn As String
        ' Columns are 15, 25, 25 and 6 wide, 78 characters in all with separators. Longer values
        ' are not cut and shift the later columns; a Nothing string set through a property makes
        ' PadRight throw.
        pn = _PartNum.PadRight(15)
        Dim d1, d2 As String
        d1 = _Desc1.PadRight(25)
        d2 = _Desc2.PadRight(25)
        Dim m As String
        m = _OfoKan.PadRight(6)
        str = pn & " - " & d1 & ", " & d2 & ", " & m

        Return str
    End Function
    Private _PartNum As String = ""
    ''' <summary>
    ''' AssyPartNumber, OFOKanban, Description1 and Description2 wrap the fields ToString reads,
    ''' under different names.
    ''' </summary>
    Public Property AssyPartNumber() As String
        Get
            Return _PartNum
        End Get
        Set(ByVal value As String)
            _PartNum = value
        End Set
    End Property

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
    Public Property OFOKanban() As String
        Get
            Return _OfoKan
        End Get
        Set(ByVal value As String)
            _OfoKan = value
        End Set
    End Property

    Private _Desc1 As String = ""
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
    ''' Set for each new instance to the local current time.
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
    ''' Nothing on a Decimal means 0, so an unset cost reads as zero.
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

    Private _Vendor As String = ""
    Public Property Vendor() As String
        Get
            Return _Vendor
        End Get
        Set(ByVal value As String)
            _Vendor = value
        End Set
    End Property

End Class
