' Reads active part attributes joined to active part types within a hexadecimal type-code range,
' sorts them by description, and returns them as scPartAttr1 items, using the connection string in
' _CTConnection.
Imports SE0085.dBc
Imports TELNOVIO.StCl
Imports System.Linq
Partial Public Class clsEngineAlsaRex

    Public Function rtnAttrPaintColors() As List(Of scPartAttr1)
        Dim returnList As New List(Of scPartAttr1)
        Using CT As New SE0085CTEntities
            CT.Database.Connection.ConnectionString = _CTConnection

            ' Type codes must lie between &H1000000 and &H1FFFFFF and attribute codes be at most
            ' &HFFF, so a type code of &H2000000 is skipped.
            Dim pts1 = (From p In CT.PartTypes Join a In CT.PartAttr1 _
                On p.PartTypeId Equals a.PartType.PartTypeId _
                Where p.PartTypeActive = True And _
                    a.PartAttrActive = True And _
                    (p.PartTypeCode >= &H1000000 And _
                    p.PartTypeCode <= &H1FFFFFF) And _
                    a.PartAttrCode <= &HFFF _
                Order By a.PartAttrDesc _
            Select New scPartAttr1 With _
                {.FKPartTypeID = p.PartTypeId, _
                 .PKPartAttr1ID = a.PartAttr1Id, _
                .PartAttrDesc = a.PartAttrDesc, _
                .PartAttrCode = a.PartAttrCode})

            ' Count and ToList each run the query; with no rows, the caller gets the empty list
            ' created above.
            If Not pts1 Is Nothing Then
                If pts1.Count > 0 Then
                    returnList = pts1.ToList
                End If
            End If
            CT.Database.Connection.Close()
        End Using
        Return returnList
    End Function

End Class
