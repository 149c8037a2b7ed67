' Holds one flat display row of work-order part data: a key, order number, part number, quantity,
' due date, material type and priority text. Nothing is computed; each property reads or writes
' its field, which holds zero, empty text or the default date until set.
Option Explicit On
Public Class scWOGridBL
    Private _PKWOHId As Integer = 0
    Private _PartNumber As String = ""
    Private _Quantity As Integer = 0
    ''' <summary>
    ''' Converted from the string literal at construction, which Option Strict off allows; the value
    ''' does not depend on day/month order.
    ''' </summary>
    Private _PartDueDate As Date = "01/01/1901"
    Private _FactoryOrder As String = ""
    Private _MaterialType As String = ""
    ''' <summary>
    ''' The priority is text here, unlike the scWOPriority object in scWOFlat.
    ''' </summary>
    Private _Priority As String = ""

    Public Property PKWOHId As Integer
        Get
            Return _PKWOHId
        End Get
        Set(value As Integer)
            _PKWOHId = value
        End Set
    End Property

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

    Public Property Quantity As Integer
        Get
            Return _Quantity
        End Get
        Set(value As Integer)
            _Quantity = value
        End Set
    End Property

    Public Property PartDueDate As Date
        Get
            Return _PartDueDate
        End Get
        Set(value As Date)
            _PartDueDate = value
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

    Public Property Priority As String
        Get
            Return _Priority
        End Get
        Set(value As String)
            _Priority = value
        End Set
    End Property

End Class
