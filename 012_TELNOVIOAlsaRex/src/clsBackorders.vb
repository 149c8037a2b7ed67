' Builds a backorders object holding a plant and assembly-line level, a log writer, a data
' interface and a connection string looked up once at construction.
Imports TELNOVIO.StCl

Partial Public Class clsBackorders
    Private _Plant As scLevels
    Private _AssemblyLine As scLevels
    Private lcLogWriter As clsLogWriter
    Private lcBWT2 As LORLALIN.ecDataInterface
    Private _CTConnection As String

    ''' <summary>
    ''' Constructor for Backorders class
    ''' </summary>
    ''' <param name="Plant">MP.ABL.Plant key</param>
    ''' <param name="AssemblyLine">MP.ABL.AssyLine key</param>
    Public Sub New(ByVal Plant As scLevels, ByVal AssemblyLine As scLevels)
        _Plant = Plant
        _AssemblyLine = AssemblyLine
        ' Every instance writes to the same fixed log path.
        lcLogWriter = New clsLogWriter("C:\LogFiles\BOUImport.log")
        lcBWT2 = New LORLALIN.ecDataInterface
        Dim lcDBC As New TELNOVIO.dBc.clsDBC
        ' GetServer must run before ConnectionString is read; the string is then kept so the
        ' clsDBC helper can be dropped.
        lcDBC.GetServer("SE0085CTEntities1")
        _CTConnection = CStr(lcDBC.ConnectionString)
        lcDBC = Nothing
    End Sub

End Class
