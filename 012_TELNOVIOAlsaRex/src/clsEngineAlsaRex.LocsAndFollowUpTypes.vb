' Loads pick locations and looks up order follow-up types through the SE0085CTEntities Entity
' Framework context. LoadLocs opens its own context on _CTConnection and resolves each incoming
' scPickLoc against AssyParts, TPickTypes and PartTypes. It then inserts or updates the matching
' TPickLoc1 row and saves once per entry. rtoFollowUpTypeById instead queries through a context
' the caller passes in, so the entity it returns stays tracked by the caller's context.
Imports SE0085.dBc

Partial Public Class clsEngineAlsaRex
#Region "Dashboard"

    ''' <summary>
    ''' Returns the sum of SaveChanges results across all entries, or 0 when the list is Nothing or
    ''' empty. Entries whose assembly part, pick type or part type is not found are skipped and add
    ''' nothing.
    ''' </summary>
    Public Function LoadLocs(ByVal LocationList As List(Of TELNOVIO.StCl.scPickLoc)) As Integer
        ' Running total of SaveChanges results. It stays 0 when nothing is saved or when the list
        ' is Nothing or empty.
        Dim loaded As Integer
        Dim LoadResult As Integer
        Dim partNum As String, pickTypeId, partTypeId As Integer, loc As String
        Dim g As TPickLoc1
        If Not LocationList Is Nothing Then
            If LocationList.Count > 0 Then
                ' One context serves the whole list. The Finally below disposes it even when a
                ' lookup query throws, because those queries sit outside the inner Try.
                Dim DataProvider As New SE0085CTEntities
                Try
                    DataProvider.Database.Connection.ConnectionString = _CTConnection
                    For Each b As TELNOVIO.StCl.scPickLoc In LocationList
                        partNum = b.plPartNumber
                        ' This is a deferred query, so Count and First below each send their own
                        ' query. Repeated First calls return the same AssyPart instance, which the
                        ' context is already tracking.
                        Dim aps = From p In DataProvider.AssyParts
                                  Where p.AssyPartNum = partNum Select p

                        If Not aps Is Nothing Then
                            If aps.Count > 0 Then
                                pickTypeId = b.ptPickTypeId
                                Dim Tps = From t In DataProvider.TPickTypes
                                          Where t.PickTypeId = pickTypeId Select t

                                If Not Tps Is Nothing Then
                                    If Tps.Count > 0 Then
                                        ' The key is taken here so that the TPickLoc1 match below
                                        ' compares by id rather than by entity.
                                        Dim assyPartId As Integer = aps.First.AssyPartId
                                        partTypeId = b.plPartTypeId
                                        Dim Cps = From q In DataProvider.PartTypes
                                                  Where q.PartTypeId = partTypeId Select q
                                        If Not Cps Is Nothing Then
                                            If Cps.Count > 0 Then
                                                loc = b.plLocation
                                                pickTypeId = b.ptPickTypeId
                                                ' Existing rows are matched by assembly part and
                                                ' pick type alone. Part type and location are not
                                                ' part of the match, so a changed location updates
                                                ' the existing row instead of adding a second one.
                                                Dim Tls = From l In DataProvider.TPickLoc1
                                                          Where l.AssyPart.AssyPartId = assyPartId And l.TPickType.PickTypeId = pickTypeId Select l
                                                Try
                                                    ' A count of 0 means insert. For example, one new
                                                    ' row saved on its own normally makes SaveChanges
                                                    ' return 1, which raises loaded by 1. When more than
                                                    ' one row matches, neither branch runs and the entry
                                                    ' adds nothing.
                                                    If Tls.Count = 0 Then
                                                        g = New TPickLoc1
                                                        g.GroupNum = b.plGroup
                                                        g.Location = b.plLocation
                                                        g.SpNotes = b.plSpecialNotes
                                                        g.PartType = Cps.First
                                                        g.TPickType = Tps.First
                                                        g.AssyPart = aps.First
                                                        DataProvider.TPickLoc1.Add(g)
                                                        LoadResult = DataProvider.SaveChanges
                                                        loaded += LoadResult
                                                    ElseIf Tls.Count = 1 Then
                                                        Console.WriteLine("Location Exist: " & loc & " " & partNum & " " & pickTypeId)
                                                        ' Exactly one row matched, so its fields are
                                                        ' overwritten from the input and then saved. If
                                                        ' every value equals the stored one, SaveChanges may
                                                        ' write nothing and add 0.
                                                        For Each d As TPickLoc1 In Tls
                                                            With d
                                                                .GroupNum = b.plGroup
                                                                .Location = b.plLocation
                                                                .SpNotes = b.plSpecialNotes
                                                                .PartType = Cps.First
                                                                .AssyPart = aps.First
                                                                .PartType = Cps.First
                                                                .TPickType = Tps.First
                                                            End With
                                                        Next
                                                        LoadResult = DataProvider.SaveChanges
                                                        loaded += LoadResult
                                                    End If
                                                Catch ex As Exception
                                                    Console.WriteLine("Load Failed for: " & loc)
                                                    ' Detaching each added or modified entry keeps the
                                                    ' failed changes out of later SaveChanges calls for
                                                    ' the remaining entries. Without this, one bad entry
                                                    ' would be retried and fail again on every following
                                                    ' save.
                                                    For Each ent In DataProvider.ChangeTracker.Entries().ToList()
                                                        If ent.State <> System.Data.Entity.EntityState.Unchanged Then
                                                            ent.State = System.Data.Entity.EntityState.Detached
                                                        End If
                                                    Next
                                                End Try

                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                    DataProvider.Database.Connection.Close()
                Finally
                    If Not DataProvider Is Nothing Then DataProvider.Dispose()
                End Try
            End If
        End If
        g = Nothing
        Return loaded
    End Function

#End Region
#Region "FollowUp Type"
    ''' <summary>
    ''' Returns the follow-up type whose OrderFwUpId equals FollowUpTypeId, read through the
    ''' caller's context. A non-positive id, no match, or more than one match each yield a new,
    ''' empty OrderFollowUpType rather than Nothing.
    ''' </summary>
    Public Function rtoFollowUpTypeById(ByRef DataProvider As SE0085CTEntities, ByVal FollowUpTypeId As Integer) As OrderFollowUpType
        Dim d As New OrderFollowUpType
        Dim EngineError As New SE0085CTEntities
        Try
            EngineError.Database.Connection.ConnectionString = _CTConnection
            If FollowUpTypeId > 0 Then
                ' The inner join on Associates means a follow-up type whose Associate has no
                ' matching Associates row is not found.
                Dim found = From f In DataProvider.OrderFollowUpTypes
                            Join a In DataProvider.Associates
                            On f.Associate.AssocId Equals a.AssocId
                            Where f.OrderFwUpId = FollowUpTypeId
                            Select f
                If Not found Is Nothing Then
                    ' Count and First each run a query. The count check ensures First is reached
                    ' only when exactly one row qualifies.
                    If found.Count = 1 Then
                        d = found.First
                    End If
                End If
            End If
            EngineError.Database.Connection.Close()
        Finally
            If Not EngineError Is Nothing Then EngineError.Dispose()
        End Try
        Return d
    End Function

#End Region
End Class
