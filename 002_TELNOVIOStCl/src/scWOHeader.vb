' Holds one work order header on top of the scOrderData base. It carries the key, submit date,
' requester and priority ids, comments, a Long code, ASP and ECN numbers, a skip-nest flag, the
' parts list, the requesting associate and the associates to deliver to. Each instance creates its
' own empty parts and deliver-to lists and its own scAssociateData, so callers can add to them
' directly without creating them first.
Imports SE0085.SqlDBC.scGetSQLData

Public Class scWOHeader : Inherits scOrderData

    Private _PKWOHId As Integer = 0
    ''' <summary>
    ''' Date.Now is read when the instance is created, not when the order is saved, so an object
    ''' built early and submitted later carries its creation time unless this is set.
    ''' </summary>
    Private _WOSubmitDate As Date = Date.Now
    Private _FKReqById As Integer = 0
    Private _FKPriorityId As Integer = 0
    Private _Comments As String = ""
    Private _CCL7DWOCode As Long = 0
    Private _ASPNum As Integer = 0
    Private _ECNNum As Integer = 0
    Private _WOSkipNest As Byte = 0

    ''' <summary>
    ''' Setting WOPartsList or WODeliverTo stores the caller's list object itself, so later changes
    ''' to that list show through here.
    ''' </summary>
    Private _WOPartsList As New List(Of scWOParts)
    Private _WORequestedBy As New scAssociateData
    Private _WODeliverTo As New List(Of scAssociateData)

    Public Property PKWOHId() As Integer
        Get
            Return _PKWOHId
        End Get
        Set(ByVal value As Integer)
            _PKWOHId = value
        End Set
    End Property

    Public Property WOSubmitDate() As Date
        Get
            Return _WOSubmitDate
        End Get
        Set(ByVal value As Date)
            _WOSubmitDate = value
        End Set
    End Property

    Public Property FKReqByID() As Integer
        Get
            Return _FKReqById
        End Get
        Set(ByVal value As Integer)
            _FKReqById = value
        End Set
    End Property

    Public Property FKPriorityID() As Integer
        Get
            Return _FKPriorityId
        End Get
        Set(ByVal value As Integer)
            _FKPriorityId = value
        End Set
    End Property

    Public Property Comments() As String
        Get
            Return _Comments
        End Get
        Set(ByVal value As String)
            _Comments = value
        End Set
    End Property

    Public Property CCL7DWOCode() As Long
        Get
            Return _CCL7DWOCode
        End Get
        Set(ByVal value As Long)
            _CCL7DWOCode = value
        End Set
    End Property

    Public Property ASPNum() As Integer
        Get
            Return _ASPNum
        End Get
        Set(ByVal value As Integer)
            _ASPNum = value
        End Set
    End Property

    Public Property ECNNum() As Integer
        Get
            Return _ECNNum
        End Get
        Set(ByVal value As Integer)
            _ECNNum = value
        End Set
    End Property

    Public Property WOPartsList() As List(Of scWOParts)
        Get
            Return _WOPartsList
        End Get
        Set(ByVal value As List(Of scWOParts))
            _WOPartsList = value
        End Set
    End Property

    Public Property WORequestedBy() As scAssociateData
        Get
            Return _WORequestedBy
        End Get
        Set(ByVal value As scAssociateData)
            _WORequestedBy = value
        End Set
    End Property

    Public Property WODeliverTo() As List(Of scAssociateData)
        Get
            Return _WODeliverTo
        End Get
        Set(ByVal value As List(Of scAssociateData))
            _WODeliverTo = value
        End Set
    End Property

    ''' <summary>
    ''' Raw byte form of the flag; any value from 0 to 255 is accepted.
    ''' </summary>
    Public Property WOSkipNest() As Byte
        Get
            Return _WOSkipNest
        End Get
        Set(ByVal value As Byte)
            _WOSkipNest = value
        End Set
    End Property

    ''' <summary>
    ''' Boolean view of _WOSkipNest: any nonzero byte reads as True, writing True stores 1 and
    ''' writing False stores 0. A stored 5 that is read here and written back therefore becomes 1.
    ''' </summary>
    Public Property WOSkipNestBool() As Boolean
        Get
            If _WOSkipNest = 0 Then
                Return False
            Else
                Return True
            End If
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                _WOSkipNest = 1
            Else
                _WOSkipNest = 0
            End If
        End Set
    End Property

End Class
