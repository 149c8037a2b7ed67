Option Explicit On
''' <summary>
''' Delivery grid row with no PKWOHId; PartOrderTrk and FactoryOrder are its only order references.
''' </summary>
Public Class scWOGridDelv
    ''' <summary>
    ''' PartOrderTrk, FactoryOrder and PartNumber start as empty strings, so a newly built row
    ''' returns "" rather than Nothing from these getters until something is assigned.
    ''' </summary>
    Private _PartOrderTrk As String = ""
    Private _FactoryOrder As String = ""
    Private _PartNumber As String = ""
    Private _Quantity As Integer = 0
    ''' <summary>
    ''' Defaults to 1 January 1901 until a status update date is assigned.
    ''' </summary>
    Private _StatusUpdDate As Date = "01/01/1901"
    Private _Currentstatus As String = ""
    Private _WorkCtr As String = ""
    Private _Priority As String = ""
    ''' <summary>
    ''' Plain text, as in scWOCompGrid, not a list of scAssociateData.
    ''' </summary>
    Private _WODeliverTo As String = ""

    ''' <summary>
    ''' Every setter in this class stores the value exactly as given: there is no trimming,
    ''' validation or null check, so assigning Nothing to a String property makes its getter return
    ''' Nothing.
    ''' </summary>
    Public Property PartOrderTrk As String
        Get
            Return _PartOrderTrk
        End Get
        Set(value As String)
            _PartOrderTrk = value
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

    ''' <summary>
    ''' Quantity starts at 0, and its setter takes any Integer, including negative values.
    ''' </summary>
    Public Property Quantity As Integer
        Get
            Return _Quantity
        End Get
        Set(value As Integer)
            _Quantity = value
        End Set
    End Property

    ''' <summary>
    ''' The field's default comes from converting a string literal to Date when an instance is
    ''' constructed. Day and month are both 01, so the result is the same whether the culture reads
    ''' dates day-first or month-first.
    ''' </summary>
    Public Property StatusUpdDate As Date
        Get
            Return _StatusUpdDate
        End Get
        Set(value As Date)
            _StatusUpdDate = value
        End Set
    End Property

    ''' <summary>
    ''' The getter reads _Currentstatus, whose casing differs from the property name; Visual Basic
    ''' identifiers are case-insensitive, so this is still the one backing field.
    ''' </summary>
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

    ''' <summary>
    ''' Priority is held as plain text and is never converted to a number or checked against allowed
    ''' values.
    ''' </summary>
    Public Property Priority As String
        Get
            Return _Priority
        End Get
        Set(value As String)
            _Priority = value
        End Set
    End Property
End Class
