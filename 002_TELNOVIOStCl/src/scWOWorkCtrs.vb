Option Explicit On
Imports System.Data.SqlClient
''' <summary>
''' Work center record carrying FKAssemLnId, a description and an active flag.
''' </summary>
Public Class scWOWorkCtrs
    ''' <summary>
    ''' Both identifiers start at 0 until they are assigned, and their setters accept any Integer
    ''' without a range check.
    ''' </summary>
    Private _PKWOWCId As Integer = 0
    Private _FKAssemLnId As Integer = 0
    Private _WorkCenter As String = ""
    Private _WorkCenterDesc As String = ""
    ''' <summary>
    ''' A new instance starts inactive until WCActive is set.
    ''' </summary>
    Private _WCActive As Boolean = False


    Public Property PKWOWCId As Integer
        Get
            Return _PKWOWCId
        End Get
        Set(value As Integer)
            _PKWOWCId = value
        End Set
    End Property

    Public Property FKAssemLnId As Integer
        Get
            Return _FKAssemLnId
        End Get
        Set(value As Integer)
            _FKAssemLnId = value
        End Set
    End Property

    ''' <summary>
    ''' WorkCenter and WorkCenterDesc start as empty strings and are stored exactly as given, with
    ''' no trimming or null check.
    ''' </summary>
    Public Property WorkCenter As String
        Get
            Return _WorkCenter
        End Get
        Set(value As String)
            _WorkCenter = value
        End Set
    End Property

    Public Property WorkCenterDesc As String
        Get
            Return _WorkCenterDesc
        End Get
        Set(value As String)
            _WorkCenterDesc = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns False for a new instance until the setter is called.
    ''' </summary>
    Public Property WCActive As Boolean
        Get
            Return _WCActive
        End Get
        Set(value As Boolean)
            _WCActive = value
        End Set
    End Property

End Class
