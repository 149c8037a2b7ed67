''' <summary>
''' Holds one order's id, factory order text, job name and purchaser, each starting at zero or an
''' empty string. Every member is a plain read and write, with none of the factory-order splitting
''' or checking done in scOrderPV and scMESUpdateFull.
''' </summary>
Public Class scOrdersInfo

    Private _OrderId As Integer = 0
    Private _OrderFO As String = ""
    Private _OrderJobname As String = ""
    Private _OrderPurchaser As String = ""

    Public Property OrderId() As Integer
        Get
            Return _OrderId
        End Get
        Set(ByVal Value As Integer)
            _OrderId = Value
        End Set
    End Property

    Public Property OrderFO() As String
        Get
            Return _OrderFO
        End Get
        Set(ByVal Value As String)
            _OrderFO = Value
        End Set
    End Property

    Public Property OrderJobName() As String
        Get
            Return _OrderJobname
        End Get
        Set(ByVal Value As String)
            _OrderJobname = Value
        End Set
    End Property

    Public Property OrderPurchaser() As String
        Get
            Return _OrderPurchaser
        End Get
        Set(ByVal Value As String)
            _OrderPurchaser = Value
        End Set
    End Property
End Class
