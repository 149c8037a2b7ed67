' Holds one flat display row that pairs an order number and a part number with a second order
' number, a submit date and a material type. It has no key field, so rows can be told apart only
' by these values. Each property reads and writes its field directly.
Option Explicit On
Public Class scWOGridFAS

    Private _PartNumber As String = ""
    Private _FactoryOrder As String = ""
    Private _FasOrderNum As String = ""
    ''' <summary>
    ''' Set from a string literal when each instance is built, which Option Strict off permits.
    ''' </summary>
    Private _PartSubmitDate As Date = "01/01/1901"
    Private _MaterialType As String = ""

    Public Property FactoryOrder As String
        Get
            Return _FactoryOrder
        End Get
        Set(value As String)
            _FactoryOrder = value
        End Set
    End Property

    Public Property PartNumber As String
        Get
            Return _PartNumber
        End Get
        Set(value As String)
            _PartNumber = value
        End Set
    End Property

    Public Property FASOrderNum As String
        Get
            Return _FasOrderNum
        End Get
        Set(value As String)
            _FasOrderNum = value
        End Set
    End Property

    Public Property PartSubmitDate As Date
        Get
            Return _PartSubmitDate
        End Get
        Set(value As Date)
            _PartSubmitDate = value
        End Set
    End Property

    Public Property MaterialType As String
        Get
            Return _MaterialType
        End Get
        Set(value As String)
            _MaterialType = value
        End Set
    End Property

End Class
