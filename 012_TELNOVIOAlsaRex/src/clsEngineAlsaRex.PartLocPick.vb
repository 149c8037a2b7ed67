' Looks up the pick locations recorded for one assembly part number, using an Entity Framework
' context pointed at the class's _CTConnection string. It joins assembly parts to their pick
' locations and to the pick type of each location. Each matching row is projected into an
' scPickLoc holding both location and pick-type fields. An optional pick type narrows the result
' to that single type.
Imports TELNOVIO.StCl
Imports System.Data.Entity
Imports System.Data.SqlClient
Imports SE0085.dBc


Partial Public Class clsEngineAlsaRex

    ''' <summary>
    ''' PickType 0 returns locations of every pick type; any other value keeps only rows whose
    ''' PickTypeId equals it, so PickType 3 yields only type-3 locations. The result is never
    ''' Nothing: with no match it is the empty list created below.
    ''' </summary>
    Public Function rtnByAssyPartLocPick(ByVal AssyPart As String, Optional ByVal PickType As Integer = 0) As List(Of scPickLoc)
        Dim obj As List(Of scPickLoc) = New List(Of scPickLoc)
        Using AlsaRex As SE0085CTEntities = New SE0085CTEntities
            ' The connection string is replaced before any query runs, so every query in this
            ' method targets _CTConnection.
            AlsaRex.Database.Connection.ConnectionString = _CTConnection
            If PickType = 0 Then
                ' Q1 is a deferred query, so nothing is read until Count or ToList runs it. The
                ' joins follow the location's AssyPart and TPickType navigation properties back to
                ' the part and pick-type tables.
                Dim Q1 = (From p In AlsaRex.AssyParts
                              Join l In AlsaRex.TPickLoc1 On p.AssyPartId Equals l.AssyPart.AssyPartId
                              Join t In AlsaRex.TPickTypes On l.TPickType.PickTypeId Equals t.PickTypeId
                              Where p.AssyPartNum = AssyPart
                              Select New scPickLoc With {.plLocId = l.TPkLoc1Id, _
                                                         .plPartNumber = p.AssyPartNum, _
                                                         .plAssyPartId = l.AssyPart.AssyPartId, _
                                                         .plGroup = CShort(l.GroupNum), _
                                                         .plLocation = l.Location, _
                                                         .plPartTypeId = l.PartType.PartTypeId, _
                                                         .plSpecialNotes = l.SpNotes, _
                                                         .ptPickTypeId = l.TPickType.PickTypeId, _
                                                         .ptPTypeAbbr = t.PTypeAbbr, _
                                                         .ptPTypeDesc = t.PTypeDesc, _
                                                         .ptPOrder = t.POrder, _
                                                         .ptPControl = t.PControl})
                If Not Q1 Is Nothing Then
                    ' Count sends its own query and ToList runs the query again, so a match costs
                    ' two round trips to the database.
                    If Q1.Count > 0 Then
                        obj = Q1.ToList
                    End If
                End If
            Else
                ' This uses the same joins and projection as Q1, with the extra pick-type
                ' condition added to the Where clause.
                Dim Q2 = (From p In AlsaRex.AssyParts
                              Join l In AlsaRex.TPickLoc1 On p.AssyPartId Equals l.AssyPart.AssyPartId
                              Join t In AlsaRex.TPickTypes On l.TPickType.PickTypeId Equals t.PickTypeId
                              Where p.AssyPartNum = AssyPart And t.PickTypeId = PickType
                              Select New scPickLoc With {.plLocId = l.TPkLoc1Id, _
                                                         .plPartNumber = p.AssyPartNum, _
                                                         .plAssyPartId = l.AssyPart.AssyPartId, _
                                                         .plGroup = CShort(l.GroupNum), _
                                                         .plLocation = l.Location, _
                                                         .plPartTypeId = l.PartType.PartTypeId, _
                                                         .plSpecialNotes = l.SpNotes, _
                                                         .ptPickTypeId = l.TPickType.PickTypeId, _
                                                         .ptPTypeAbbr = t.PTypeAbbr, _
                                                         .ptPTypeDesc = t.PTypeDesc, _
                                                         .ptPOrder = t.POrder, _
                                                         .ptPControl = t.PControl})
                If Not Q2 Is Nothing Then
                    If Q2.Count > 0 Then
                        obj = Q2.ToList
                    End If
                End If
            End If
            ' The connection is closed explicitly before End Using disposes the context.
            AlsaRex.Database.Connection.Close()
        End Using
        Return obj
    End Function


End Class
