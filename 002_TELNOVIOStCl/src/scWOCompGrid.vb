' Holds one flat display row for a work-order listing, with text fields where scWOFlat keeps
' objects: a key, part number, quantity, creation and status-update dates, order number, status,
' work centre, deliver-to and priority. Each exposed property reads and writes its field directly
' with no checks.
Option Explicit On
Public Class scWOCompGrid
    Private _PKWOHId As Integer = 0
    Private _RequestedBy As String = ""
    Private _PartNumber As String = ""
    Private _Quantity As Integer = 0
    ''' <summary>
    ''' With Option Strict off, this string literal is converted to a Date as each instance is
    ''' created; the day and month are both 1, so the result is the same whichever day/month order
    ''' the current culture uses.
    ''' </summary>
    Private _CreatedDate As Date = "01/01/1901"
    Private _StatusUpdDate As Date = "01/01/1901"
    Private _FactoryOrder As String = ""
    ''' <summary>
    ''' The status is free text here, not an emSectStat value.
    ''' </summary>
    Private _Currentstatus As String = ""
    Private _WorkCtr As String = ""
    ''' <summary>
    ''' A single string, whereas scWOFlat keeps deliver-to as a list of scAssociateData.
    ''' </summary>
    Private _WODeliverTo As String = ""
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

    Public Property CreatedDate As Date
        Get
            Return _CreatedDate
        End Get
        Set(value As Date)
            _CreatedDate = value
        End Set
    End Property

    Public Property StatusUpdDate As Date
        Get
            Return _StatusUpdDate
        End Get
        Set(value As Date)
            _StatusUpdDate = value
        End Set
    End Property

    Public Property CurrentStatus As String
        Get
            Return _Currentstatus
        End Get
        Set(value As String)
            _Currentstatus = value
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

    Public Property WODeliverTo As String
        Get
            Return _WODeliverTo
        End Get
        Set(value As String)
            _WODeliverTo = value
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
