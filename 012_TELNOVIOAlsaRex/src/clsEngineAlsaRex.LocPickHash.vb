' Builds a Hashtable keyed by assembly part number by joining assembly parts, their pick locations
' and the pick types those locations reference, read through a short-lived entity context pointed
' at _CTConnection. The filter argument chooses one of two branches. Zero keeps every location
' with a part type id above zero and stores the pick type id. Any other value keeps only locations
' of that part type and stores the whole scPickLoc record. Callers must cast the values to match
' the filter they passed.
Imports TELNOVIO.StCl
Imports SE0085.dBc


Partial Public Class clsEngineAlsaRex


    ''' <summary>Return a Hashtable of Assy Parts that have Pick Locations, keyed by part number.</summary>
    ''' <param name="MatTypeFilter">0 - Default criteria (all parts with a defined Part Type, value is the Pick Type Id) or Specific Material Type (value is the Pick Location).</param>
    Public Function rtnLocPickHash(Optional ByVal MatTypeFilter As Integer = 0) As Hashtable
        ' Stays empty when nothing matches, so callers get an empty table rather than Nothing.
        Dim ssb As New Hashtable
        Using AlsaRex As New SE0085CTEntities
            ' Set before any query runs so both branches read from _CTConnection.
            AlsaRex.Database.Connection.ConnectionString = _CTConnection

            If MatTypeFilter = 0 Then
                Dim qry = From ap In AlsaRex.AssyParts
                          Join pl In AlsaRex.TPickLoc1 On ap.AssyPartId Equals pl.AssyPart.AssyPartId
                          Join tt In AlsaRex.TPickTypes On pl.TPickType.PickTypeId Equals tt.PickTypeId
                          Where pl.PartType.PartTypeId > 0
                          Select New scPickLoc With {.plLocId = pl.TPkLoc1Id,
                                  .plPartNumber = ap.AssyPartNum,
                                  .plAssyPartId = pl.AssyPart.AssyPartId,
                                  .plGroup = CType(pl.GroupNum, Short),
                                  .plLocation = pl.Location,
                                  .plPartTypeId = pl.PartType.PartTypeId,
                                  .plSpecialNotes = pl.SpNotes,
                                  .ptPickTypeId = pl.TPickType.PickTypeId,
                                  .ptPTypeAbbr = tt.PTypeAbbr,
                                  .ptPTypeDesc = tt.PTypeDesc,
                                  .ptPOrder = tt.POrder,
                                  .ptPControl = tt.PControl
                          }
                If qry IsNot Nothing Then
                    ' Count sends its own query to the database, and the loop below then
                    ' enumerates the results a second time.
                    If qry.Count > 0 Then
                        Dim ht As New Hashtable
                        For Each it In qry
                            ' A part with several pick locations keeps only the first row
                            ' returned; the query has no ordering, so which row that is depends on
                            ' the database.
                            If ht.ContainsKey(it.plPartNumber) = False Then
                                ' Value is the Integer pick type id, e.g. a part stocked at
                                ' locations of pick types 3 and 5 maps to whichever row came
                                ' first.
                                ht.Add(it.plPartNumber, it.ptPickTypeId)
                            End If
                        Next
                        ssb = ht
                    End If
                End If
            Else
                ' Same join, but matching one exact part type id instead of any positive one.
                Dim qry = From p In AlsaRex.AssyParts
                          Join l In AlsaRex.TPickLoc1 On p.AssyPartId Equals l.AssyPart.AssyPartId
                          Join t In AlsaRex.TPickTypes On l.TPickType.PickTypeId Equals t.PickTypeId
                          Where l.PartType.PartTypeId = MatTypeFilter
                          Select New scPickLoc With {.plLocId = l.TPkLoc1Id,
                                  .plPartNumber = p.AssyPartNum,
                                  .plAssyPartId = p.AssyPartId,
                                  .plGroup = CType(l.GroupNum, Short),
                                  .plLocation = l.Location,
                                  .plPartTypeId = l.PartType.PartTypeId,
                                  .plSpecialNotes = l.SpNotes,
                                  .ptPickTypeId = t.PickTypeId,
                                  .ptPTypeAbbr = t.PTypeAbbr,
                                  .ptPTypeDesc = t.PTypeDesc,
                                  .ptPOrder = t.POrder,
                                  .ptPControl = t.PControl
                          }
                If qry IsNot Nothing Then
                    If qry.Count > 0 Then
                        Dim ht As New Hashtable
                        For Each it In qry
                            If ht.ContainsKey(it.plPartNumber) = False Then
                                ' Value is the full scPickLoc, so callers can read location, group
                                ' and notes as well as the pick type.
                                ht.Add(it.plPartNumber, it)
                            End If
                        Next
                        ssb = ht
                    End If
                End If
            End If
            ' Closes the connection explicitly before the Using block disposes the context.
            AlsaRex.Database.Connection.Close()
        End Using
        Return ssb
    End Function

End Class
