' Holds one flat display row that joins a work-order key and a part key with a submit date, part
' number, quantity, nest date, order number, material text, work centre, priority and requester.
' The priority, requester and work centre are plain strings, unlike the objects in scWOFlat, so
' they hold display text only. Each property reads and writes its field directly.
Option Explicit On
Public Class scWONest

    Private _PKWOHId As Integer = 0
    ''' <summary>
    ''' Kept apart from PKWOHId; nothing here links or checks the two keys.
    ''' </summary>
    Private _PKPartsId As Integer = 0
    ''' <summary>
    ''' Evaluated for each instance at construction, giving the local time of creation until a
    ''' caller overwrites it.
    ''' </summary>
    Private _WOSubmitDate As Date = DateTime.Now
    Private _PartNumber As String = ""
    Private _Quantity As Integer = 0
    ''' <summary>
    ''' Converted from the string literal when each instance is built, which Option Strict off
    ''' allows; the day and month are both 1, so the culture's order does not matter.
    ''' </summary>
    Private _PartNestDate As Date = "01/01/1901"
    Private _FactoryOrder As String = ""
    ''' <summary>
    ''' Free text; this class does not parse it.
    ''' </summary>
    Private _MaterialGa As String = ""
    Private _WorkCtr As String = ""
    Private _Priority As String = ""
    Private _RequestedBy As String = ""

    Public Property PKWOHId As Integer
        Get
            Return _PKWOHId
        End Get
        Set(value As Integer)
            _PKWOHId = value
        End Set
    End Property

    Public Property PKPartsId As Integer
        Get
            Return _PKPartsId
        End Get
        Set(value As Integer)
            _PKPartsId = value
        End Set
    End Property

    Public Property WOSubmitDate As Date
        Get
            Return _WOSubmitDate
        End Get
        Set(value As Date)
            _WOSubmitDate = value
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

    Public Property PartNestDate As Date
        Get
            Return _PartNestDate
        End Get
        Set(value As Date)
            _PartNestDate = value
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

    Public Property MaterialGa As String
        Get
            Return _MaterialGa
        End Get
        Set(value As String)
            _MaterialGa = value
        End Set
    End Property

    Public Property WorkCtr As String
        Get
            Return _WorkCtr
        End Get
        Set(value As String)
            _WorkCtr = value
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

    Public Property RequestedBy As String
        Get
            Return _RequestedBy
        End Get
        Set(value As String)
            _RequestedBy = value
        End Set
    End Property


End Class
