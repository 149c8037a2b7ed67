' Carries one record of identifiers and attributes: its own key, a key to a parent line, a name, a
' description, a sort position, a small numeric value and an active flag. Each property is a
' direct read and write of its field, holding zero, empty text or False until set.
Option Explicit On
Imports System.Data.SqlClient
Public Class scOEWorkCtrs
    Private _PKOEWCId As Integer = 0
    Private _FKAssemLnId As Integer = 0
    Private _OEWCName As String = ""
    Private _OEWCDesc As String = ""
    Private _OEWCOrder As Integer = 0
    ''' <summary>
    ''' A Byte holds 0 to 255; with Option Strict off, an Integer outside that range assigned to
    ''' OEWCValue fails at run time with an OverflowException rather than wrapping.
    ''' </summary>
    Private _OEWCValue As Byte = 0
    Private _OEWCActive As Boolean = False

    Public Property PKOEWCId As Integer
        Get
            Return _PKOEWCId
        End Get
        Set(value As Integer)
            _PKOEWCId = value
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

    Public Property OEWCName As String
        Get
            Return _OEWCName
        End Get
        Set(value As String)
            _OEWCName = value
        End Set
    End Property

    Public Property OEWCDesc As String
        Get
            Return _OEWCDesc
        End Get
        Set(value As String)
            _OEWCDesc = value
        End Set
    End Property

    Public Property OEWCOrder As Integer
        Get
            Return _OEWCOrder
        End Get
        Set(value As Integer)
            _OEWCOrder = value
        End Set
    End Property

    Public Property OEWCValue As Byte
        Get
            Return _OEWCValue
        End Get
        Set(value As Byte)
            _OEWCValue = value
        End Set
    End Property

    Public Property OEWCActive As Boolean
        Get
            Return _OEWCActive
        End Get
        Set(value As Boolean)
            _OEWCActive = value
        End Set
    End Property

End Class
