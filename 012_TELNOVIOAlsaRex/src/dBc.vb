Imports System.Configuration
Imports System.Data.Common

Namespace Global.TELNOVIO.dBc
    ''' <summary>
    ''' Hands back the SQL Server connection string configured under a name (connectionStrings of
    ''' the host's config). An Entity Framework string yields its provider connection string, so
    ''' callers can put it on a context's Database.Connection.
    ''' </summary>
    Public Class clsDBC
        Public Property ConnectionString As String

        Public Sub GetServer(ByVal Name As String)
            Dim Entry As ConnectionStringSettings = ConfigurationManager.ConnectionStrings(Name)
            If Entry Is Nothing Then Throw New ConfigurationErrorsException("No connection string named " & Name)
            Dim Builder As New DbConnectionStringBuilder
            Builder.ConnectionString = Entry.ConnectionString
            If Builder.ContainsKey("provider connection string") Then
                ConnectionString = CStr(Builder("provider connection string"))
            Else
                ConnectionString = Entry.ConnectionString
            End If
        End Sub
    End Class
End Namespace
