Imports System.Configuration
Imports System.Data.EntityClient
Imports System.Data.SqlClient

''' <summary>
''' Builds the entity connection for one model: the entity picks the embedded model metadata,
''' the data source names the connection string entry in the config (the server), and the
''' catalog becomes its Initial Catalog.
''' </summary>
Public Class dBConnect
    Private _Connection As EntityConnection

    Shared Sub New()
        EntitySchemas.Resolver.Install()
    End Sub

    Public Sub New(ByVal DataEntity As emDataEntity, ByVal DataSource As emDataSource, ByVal InitCatalog As emInitCatalog, ByVal Site As String)
        Dim Model As String
        Select Case DataEntity
            Case emDataEntity.SEQ2C01
                Model = "Q2C_cdb"
            Case emDataEntity.SEQ2C02
                Model = "Q2CdB"
            Case Else
                Throw New NotSupportedException("No model for " & DataEntity.ToString)
        End Select
        Dim Server As ConnectionStringSettings = ConfigurationManager.ConnectionStrings(DataSource.ToString)
        If Server Is Nothing Then Throw New ConfigurationErrorsException("No connection string named " & DataSource.ToString)
        Dim Sql As New SqlConnectionStringBuilder(Server.ConnectionString)
        Sql.InitialCatalog = InitCatalog.ToString
        Sql.ApplicationName = Site
        Dim Ent As New EntityConnectionStringBuilder
        Ent.Provider = "System.Data.SqlClient"
        Ent.ProviderConnectionString = Sql.ConnectionString
        ' The assembly is named rather than res://*, whose search under Mono starts System.Web's
        ' runtime and so swaps out the application's configuration.
        Ent.Metadata = String.Format("res://{1}/{0}.csdl|res://{1}/{0}.ssdl|res://{1}/{0}.msl", Model, GetType(dBConnect).Assembly.GetName.Name)
        _Connection = New EntityConnection(Ent.ConnectionString)
    End Sub

    Public ReadOnly Property Connection As EntityConnection
        Get
            Return _Connection
        End Get
    End Property
End Class
