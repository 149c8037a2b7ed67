' Holds one flat display row for a work-order listing: a key, order number, part number, quantity,
' part completion date, work centre and deliver-to list. Each exposed property reads and writes
' its field directly.
Option Explicit On
Public Class scWOGrid

    Private _PKWOHId As Integer = 0
    Private _RequestedBy As String = ""
    Private _PartNumber As String = ""
    Private _Quantity As Integer = 0
    ''' <summary>
    ''' With Option Strict off, the string literal becomes a Date as each instance is built; the day
    ''' and month are both 1, so the culture's day/month order does not change the result.
    ''' </summary>
    Private _PartCompDate As Date = "01/01/1901"
    Private _FactoryOrder As String = ""
    Private _WorkCtr As String = ""
    ''' <summary>
    ''' Starts empty rather than Nothing, and the setter stores the caller's list itself, so both
    ''' sides see later changes to it.
    ''' </summary>
    Private _WODeliverTo As List(Of scAssociateData) = New List(Of scAssociateData)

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

    Public Property PartCompDate As Date
        Get
            Return _PartCompDate
        End Get
        Set(value As Date)
            _PartCompDate = value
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

    Public Property WODeliverTo As List(Of scAssociateData)
        Get
            Return _WODeliverTo
        End Get
        Set(value As List(Of scAssociateData))
            _WODeliverTo = value
        End Set
    End Property

End Class
