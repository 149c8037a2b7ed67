' Queries active part attributes joined to active part types within a fixed type-code range and
' attribute codes up to 4095, returning them ordered by description.
Imports TELNOVIO.StCl
Imports SE0085.dBc
Imports System.Data.Entity

Partial Public Class clsEngineAlsaRex

    Function rtnAttrCUPlating() As List(Of scPartAttr1)
        Dim plCUp As New List(Of scPartAttr1)

        Using ct As New SE0085CTEntities
            ' Overrides the connection string before querying, so rows come from the database
            ' named by _CTConnection.
            ct.Database.Connection.ConnectionString = _CTConnection
            Dim qryPrt = From p In ct.PartTypes
                         Join a In ct.PartAttr1
                         On p.PartTypeId Equals a.PartType.PartTypeId
                         Where p.PartTypeActive = True And
                         a.PartAttrActive = True And
                         (p.PartTypeCode >= 33554432 And
                         p.PartTypeCode <= 50331647) And
                         a.PartAttrCode <= 4095
                         Order By a.PartAttrDesc
                         Select New scPartAttr1 With
                         {
                         .FKPartTypeID = p.PartTypeId,
                         .PKPartAttr1ID = a.PartAttr1Id,
                         .PartAttrDesc = a.PartAttrDesc,
                         .PartAttrCode = a.PartAttrCode}
            If Not qryPrt Is Nothing Then
                ' Count issues its own query before ToList loads rows; with no match the empty
                ' list from above is returned.
                If qryPrt.Count > 0 Then plCUp = qryPrt.ToList
            End If
            ct.Database.Connection.Close()
        End Using

        Return plCUp

    End Function


End Class
