' Reads and writes pick-location records through an Entity Framework context created per call,
' whose connection string is replaced with _CTConnection before any query runs. One function
' gathers the distinct non-empty special notes, optionally narrowed to one part type. The other
' copies a list of location objects into the store, linking each to an existing assembly part and
' pick type and skipping locations already stored. Each call creates, uses and closes its own
' context.
Imports SE0085.dBc
Imports TELNOVIO.StCl
Partial Public Class clsEngineAlsaRex

    ''' <summary>
    ''' A PartType of 0, the default, collects notes from every location, and any other value keeps
    ''' only locations whose part type has that id. Notes are de-duplicated, so a note used on many
    ''' locations appears once, and with no match the empty list is returned.
    ''' </summary>
    Public Function rtnSPecialNotes(Optional ByVal PartType As Integer = 0) As List(Of String)
        Dim lst As New List(Of String)
        Dim pw As SE0085CTEntities
        pw = New SE0085CTEntities
        Using pw
            ' The connection string is set before the first query, so every query in this Using
            ' block goes to that database.
            pw.Database.Connection.ConnectionString = _CTConnection
            If PartType = 0 Then
                Dim qLoc = (From l In pw.TPickLoc1.Distinct
                        Where l.SpNotes.Length > 0
                            Select l.SpNotes)
                If qLoc IsNot Nothing Then
                    If qLoc.Count > 0 Then
                        lst = qLoc.Distinct.ToList
                    End If
                End If
            Else
                Dim qLoc = (From l In pw.TPickLoc1.Distinct
                        Where l.PartType.PartTypeId = PartType _
                        And l.SpNotes.Length > 0
                            Select l.SpNotes)
                If qLoc IsNot Nothing Then
                    If qLoc.Count > 0 Then
                        lst = qLoc.Distinct.ToList
                    End If
                End If
            End If
            pw.Database.Connection.Close()
        End Using
        Return lst
    End Function
    ''' <summary>
    ''' A location is inserted only when its part number matches an assembly part, its pick type id
    ''' matches a pick type, and no stored location has the same location text for that assembly
    ''' part. Otherwise it is skipped, with a console message only in the duplicate case. Each
    ''' insert is saved at once, so a later failure does not undo earlier rows.
    ''' </summary>
    Public Sub LoadLocsAccess(ByVal LocationList As List(Of TELNOVIO.StCl.scPickLoc))
        Dim lRet, LocsCopied As Integer
        Dim ptLoc As T2DS_FIT.TPickLoc1
        Dim pw As SE0085CTEntities
        If LocationList IsNot Nothing Then
            If LocationList.Count > 0 Then
                pw = New SE0085CTEntities
                Using pw
                    pw.Database.Connection.ConnectionString = _CTConnection
                    For Each Location In LocationList
                        Dim assyPartNum As String = Location.plPartNumber
                        Dim qAssyPart = (From p In pw.AssyParts
                                        Where p.AssyPartNum = assyPartNum
                                        Select p)
                        If qAssyPart IsNot Nothing Then
                            If qAssyPart.Count > 0 Then
                                ' Only the first match is used if several assembly parts share the
                                ' part number.
                                With qAssyPart.First
                                    Dim assyPartId As Integer = .AssyPartId
                                    Dim ptPickTypeId As Integer = Location.ptPickTypeId
                                    Dim rType = (From t In pw.TPickTypes
                                                Where t.PickTypeId = ptPickTypeId
                                                Select t)
                                    If rType IsNot Nothing Then
                                        If rType.Count > 0 Then
                                            Dim ptLocation As String
                                            ptLocation = Location.plLocation
                                            ptPickTypeId = Location.ptPickTypeId
                                            Dim rPtLoc = (From l In pw.TPickLoc1 Where _
                                                          l.Location = ptLocation _
                                                          And l.AssyPart.AssyPartId = assyPartId
                                                          Select l)

                                            Try
                                                If rPtLoc.Count = 0 Then
                                                    Dim ptL As New T2DS_FIT.TPickLoc1
                                                    ptL.GroupNum = Location.plGroup
                                                    ptL.Location = Location.plLocation
                                                    ptL.PartTypeId = Location.plPartTypeId
                                                    ptL.SpNotes = Location.plSpecialNotes
                                                    ptL.TPickType = rType.First
                                                    ptL.AssyPart = qAssyPart.First
                                                    pw.TPickLoc1.Add(ptL)
                                                    ' SaveChanges returns the number of rows written,
                                                    ' which is added to LocsCopied.
                                                    lRet = pw.SaveChanges
                                                    LocsCopied += lRet
                                                Else
                                                    Console.WriteLine("Location Exist: " & ptLocation & " " & assyPartNum & " " & ptPickTypeId)
                                                End If

                                            Catch ex As Exception
                                                Console.WriteLine("Load Failed for: " & ptLocation)
                                                ' Detaching every entry not in the Unchanged state
                                                ' drops the failed insert from the context. Without
                                                ' this, the next location's SaveChanges would try to
                                                ' write it again and fail as well.
                                                For Each ent In pw.ChangeTracker.Entries().ToList()
                                                    If ent.State <> System.Data.Entity.EntityState.Unchanged Then
                                                        ent.State = System.Data.Entity.EntityState.Detached
                                                    End If
                                                Next
                                            End Try

                                        End If
                                    End If
                                End With
                            End If
                        End If
                    Next
                    pw.Database.Connection.Close()
                End Using
            End If
        End If
        ptLoc = Nothing
    End Sub
End Class
