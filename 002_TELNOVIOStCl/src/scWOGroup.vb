' Pairs a group key with its abbreviation. ToString returns the abbreviation, so any control or
' concatenation that calls ToString shows that text, which is empty for a new instance.
Option Explicit On
Imports System.Data.SqlClient
Public Class scWOGroup
    Private _GroupId As Integer = 0
    Private _GroupAbbrv As String = ""

    Public Property GroupId As Integer
        Get
            Return _GroupId
        End Get
        Set(value As Integer)
            _GroupId = value
        End Set
    End Property
    Public Property GroupAbbrv As String
        Get
            Return _GroupAbbrv
        End Get
        Set(value As String)
            _GroupAbbrv = value
        End Set
    End Property

    Public Sub New()
    End Sub

    Public Overrides Function ToString() As String
        Return _GroupAbbrv
    End Function


End Class
