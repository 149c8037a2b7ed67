' Reads rows from the TPickTypes table through an Entity Framework context and copies each one
' into an scPickType. Each method creates its own context, points it at _CTConnection, runs one
' query, closes the connection and disposes the context in Finally. One method returns every row,
' and the other two return the first row matching an id or an abbreviation. Callers never receive
' Nothing: an empty result gives an empty list or a default scPickType.
Imports TELNOVIO.StCl
Imports SE0085.dBc
Imports System.Data.SqlClient
Imports System.Math

Partial Public Class clsEngineAlsaRex


#Region " Pick Types "


    Public Function rtnPickTypes() As List(Of scPickType)
        Dim _rtnObj As New List(Of scPickType)
        Dim _alsarex As New SE0085CTEntities
        Try
            ' Set before the query is enumerated, so the query reads from the database named by
            ' _CTConnection.
            _alsarex.Database.Connection.ConnectionString = _CTConnection
            Dim qPickTypes = From p In _alsarex.TPickTypes
                         Select New scPickType With {.ptPickTypeId = p.PickTypeId, _
                                                     .ptPTypeAbbr = p.PTypeAbbr, _
                                                     .ptPTypeDesc = p.PTypeDesc, _
                                                     .ptPOrder = p.POrder, _
                                                     .ptPControl = p.PControl}
            ' Count runs the query once to test for rows, and ToList runs it again to build the
            ' list. With zero rows, the empty list created above is returned.
            If qPickTypes.Count > 0 Then _rtnObj = qPickTypes.ToList
            _alsarex.Database.Connection.Close()
        Finally
            ' There is no Catch, so query errors propagate to the caller, but the context is still
            ' disposed.
            If Not _alsarex Is Nothing Then _alsarex.Dispose()
        End Try
        Return _rtnObj
    End Function


    Public Function rtnPickTypesById(PickTypeId As Integer) As scPickType
        Dim _rtnObj As New scPickType
        Dim _alsarex As New SE0085CTEntities
        Try
            _alsarex.Database.Connection.ConnectionString = _CTConnection
            Dim qPickTypes = From p In _alsarex.TPickTypes
                         Where p.PickTypeId = PickTypeId
                         Select New scPickType With {.ptPickTypeId = p.PickTypeId, _
                                                     .ptPTypeAbbr = p.PTypeAbbr, _
                                                     .ptPTypeDesc = p.PTypeDesc, _
                                                     .ptPOrder = p.POrder, _
                                                     .ptPControl = p.PControl}
            ' With no match, the default scPickType from above is returned.
            If qPickTypes.Count > 0 Then _rtnObj = qPickTypes.First
            _alsarex.Database.Connection.Close()
        Finally
            If Not _alsarex Is Nothing Then _alsarex.Dispose()
        End Try
        Return _rtnObj
    End Function

    Public Function rtnPickTypesByAbbrv(PickTypeAbbr As String) As scPickType
        Dim _rtnObj As New scPickType
        Dim _alsarex As New SE0085CTEntities
        Try
            _alsarex.Database.Connection.ConnectionString = _CTConnection
            ' The comparison runs in SQL, so case sensitivity follows the database collation.
            Dim qPickTypes = From p In _alsarex.TPickTypes
                         Where p.PTypeAbbr = PickTypeAbbr
                         Select New scPickType With {.ptPickTypeId = p.PickTypeId, _
                                                     .ptPTypeAbbr = p.PTypeAbbr, _
                                                     .ptPTypeDesc = p.PTypeDesc, _
                                                     .ptPOrder = p.POrder, _
                                                     .ptPControl = p.PControl}
            ' If several rows share the abbreviation, First returns only one of them.
            If qPickTypes.Count > 0 Then _rtnObj = qPickTypes.First
            _alsarex.Database.Connection.Close()
        Finally
            If Not _alsarex Is Nothing Then _alsarex.Dispose()
        End Try
        Return _rtnObj
    End Function

#End Region


End Class
