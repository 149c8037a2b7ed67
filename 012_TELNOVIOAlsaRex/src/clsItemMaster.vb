' Brings an incoming list of item-master records in line with the AssyParts table through an
' Entity Framework context, and offers lookups that map table rows into StCl.scItemMaster objects.
' The constructor resolves the connection string once. Each method that queries applies that
' string to a fresh context, which it disposes on exit. ImportItemsData loads every stored row
' into a Hashtable keyed by part number, through LoadPartsHashFromdB and rtnAllAssyParts. It then
' keeps only input rows that are new or differ, and re-queries each of those to insert or update
' it, saving per item. Progress is reported through two events: a percentage and a text message.
Option Strict Off
Imports System.Data.Entity

Public Class clsItemMaster

    ''' <summary>
    ''' Filled once by the constructor. Every context created below has its connection string
    ''' replaced with this value before it is queried.
    ''' </summary>
    Private _CTConnection As String

    ''' <summary>
    ''' Whole-number percentage, raised once more than 1000 items have been processed since the last
    ''' report.
    ''' </summary>
    Public Event ProcessUpdate(ByVal Progress As Integer)
    ''' <summary>
    ''' Free-text status message: a phase name or a part number with the action taken.
    ''' </summary>
    Public Event AssyPartUpdate(ByVal ItemUpdated As String)

    Public Sub New()
        GetdBConnString()
    End Sub

    ''' <summary>
    ''' Passes the entities name to GetServer and reads back the resolved connection string.
    ''' </summary>
    Private Sub GetdBConnString()
        Dim dbc As New dBc.clsDBC

        dbc.GetServer("SE0085CTEntities1")
        _CTConnection = dbc.ConnectionString

        dbc = Nothing
    End Sub

    ''' <summary>
    ''' ItemsData must hold only scItemMaster objects, or the typed For Each fails on the cast.
    ''' Returns the summed SaveChanges counts, which are rows written, not items examined.
    ''' </summary>
    Public Function ImportItemsData(ByVal ItemsData As ArrayList) As Integer
        Dim AssyPart As String = ""
        Dim Updated As Integer
        Dim Added As Integer
        Dim Saved As Integer
        Dim ItemUpdate As T2DS_FIT.AssyPart = Nothing

        RaiseEvent AssyPartUpdate("Building Hashtable...")
        Dim PartsHash As New Hashtable
        ' Replaces the empty Hashtable created on the line above. Keys are part numbers and values
        ' are scItemMaster snapshots of the stored rows.
        PartsHash = LoadPartsHashFromdB()


        Dim NewItems As New List(Of StCl.scItemMaster)

        RaiseEvent AssyPartUpdate("Creating a list of Assy/Parts to update...")
        For Each ts As StCl.scItemMaster In ItemsData
            ' The timeout is zero, so this returns at once on every pass.
            System.Threading.Thread.CurrentThread.Join(0)
            If PartsHash.ContainsKey(ts.AssyPartNumber) Then
                'Item Found in dB
                'Check if Item needs Update
                Updated += 1
                ' Added counts matched items since the last report and Updated counts all matched
                ' items. With 5000 inputs, the 1001st match reports CInt(1001 / 5000 * 100) = 20.
                ' Items missing from the table are not counted here.
                Added += 1
                If Added > 1000 Then
                    RaiseEvent ProcessUpdate(CInt(Updated / ItemsData.Count * 100))
                    Added = 0
                End If
                Dim DbItem As New StCl.scItemMaster
                DbItem = CType(PartsHash(ts.AssyPartNumber), StCl.scItemMaster)
                ' A cost field counts as changed only when the input value is positive and
                ' differs. A zero input cost never queues an update: for example, stored UnitCost
                ' 5 and input 0 leaves the item unqueued.
                Dim CostsNeedUpdating As Boolean = False
                If ts.UnitCost <> DbItem.UnitCost And ts.UnitCost > 0 Then
                    CostsNeedUpdating = True
                End If
                If ts.MaterialCost <> DbItem.MaterialCost And ts.MaterialCost > 0 Then
                    CostsNeedUpdating = True
                End If
                If ts.LaborCost <> DbItem.LaborCost And ts.LaborCost > 0 Then
                    CostsNeedUpdating = True
                End If
                If ts.OverHeadCost <> DbItem.OverHeadCost And ts.OverHeadCost > 0 Then
                    CostsNeedUpdating = True
                End If
                If ts.O08FBUR <> DbItem.O08FBUR And ts.O08FBUR > 0 Then
                    CostsNeedUpdating = True
                End If
                If ts.O09PBUR <> DbItem.O09PBUR And ts.O09PBUR > 0 Then
                    CostsNeedUpdating = True
                End If
                If ts.O10AMU <> DbItem.O10AMU And ts.O10AMU > 0 Then
                    CostsNeedUpdating = True
                End If
                If ts.O11VBUR <> DbItem.O11VBUR And ts.O11VBUR > 0 Then
                    CostsNeedUpdating = True
                End If
                ' Routing follows the same rule: it must be positive in the input and differ from
                ' the stored value.
                If (ts.Routing <> DbItem.Routing Or DbItem.Routing = 0) And ts.Routing > 0 Then
                    CostsNeedUpdating = True
                End If

                ' Descriptive fields are compared exactly, blank or zero values included. Any
                ' mismatch, or a flagged cost, queues the input row for the database pass.
                If Not (ts.AssyPartNumber = DbItem.AssyPartNumber And _
                    ts.Description1 = DbItem.Description1 And _
                    ts.Description2 = DbItem.Description2 And _
                    ts.OFOKanban = DbItem.OFOKanban And _
                    ts.BuyMake = DbItem.BuyMake And _
                    ts.AssyPartActive = DbItem.AssyPartActive And _
                    ts.CostCode = DbItem.CostCode And _
                    ts.UOM = DbItem.UOM And _
                    ts.Vendor = DbItem.Vendor And _
                    ts.ItemType = DbItem.ItemType) Or CostsNeedUpdating Then
                    'Add Item to List for Updating
                    NewItems.Add(ts)
                    RaiseEvent AssyPartUpdate("Item Needs Updating; " & ts.AssyPartNumber)
                Else
                    ' Unchanged items are dropped with no message and never reach the database
                    ' pass.
                    DbItem = Nothing
                End If
            Else
                'Item Not Found In dB
                'Add New Item
                NewItems.Add(ts)
                RaiseEvent AssyPartUpdate("Item Needs Adding; " & ts.AssyPartNumber)
            End If
        Next

        RaiseEvent AssyPartUpdate("Updating Database...")
        ' The counters are reused with swapped roles: Updated now counts since the last report and
        ' Added counts all queued items.
        Updated = 0
        Added = 0
        If Not NewItems Is Nothing Then
            If NewItems.Count > 0 Then
                ' One context serves every insert and update in this pass.
                Using alsarex As New SE0085CTEntities
                    alsarex.Database.Connection.ConnectionString = _CTConnection
                    For Each ni As StCl.scItemMaster In NewItems
                        System.Threading.Thread.CurrentThread.Join(0)
                        Added += 1
                        Updated += 1
                        If Updated > 1000 Then
                            ' The percentage is relative to the whole input, not to the queued
                            ' list. If only 300 of 5000 items are queued, no percentage is raised
                            ' in this pass.
                            RaiseEvent ProcessUpdate(CInt(Added / ItemsData.Count * 100))
                            Updated = 0
                        End If

                        AssyPart = ni.AssyPartNumber
                        ' The lambda captures AssyPart, and the query is deferred, so each Count
                        ' or For Each below runs it again. Re-querying, rather than reusing the
                        ' hash snapshot, yields a tracked entity that SaveChanges can update.
                        Dim Ent As IQueryable(Of T2DS_FIT.AssyPart) = alsarex.AssyParts.Where(Function(p) p.AssyPartNum = AssyPart)

                        'Check If Item's Record Is In The System
                        Dim ItemRec As IQueryable(Of T2DS_FIT.AssyPart) = From p In Ent

                        ' Count runs a separate COUNT query, and the ElseIf runs another. When
                        ' more than one row shares the part number, neither branch runs and the
                        ' item is skipped without a message.
                        If ItemRec.Count = 0 Then
                            ItemUpdate = New T2DS_FIT.AssyPart
                            With ItemUpdate
                                .AssyPartNum = ni.AssyPartNumber
                                .AssyDesc1 = ni.Description1
                                .AssyDesc2 = ni.Description2
                                .OFOKanban = ni.OFOKanban
                                .BuyMake = ni.BuyMake
                                .AssyPartActive = ni.AssyPartActive
                                .DateAdded = Date.Now
                                .CostCode = ni.CostCode
                                .UOM = ni.UOM
                                .UnitCost = ni.UnitCost
                                .MaterialCost = ni.MaterialCost
                                .LaborCost = ni.LaborCost
                                .OveheadCost = ni.OverHeadCost
                                .O08FBUR = ni.O08FBUR
                                .O09PBUR = ni.O09PBUR
                                .O10AMU = ni.O10AMU
                                .O11VBUR = ni.O11VBUR
                                .Vendor = ni.Vendor
                                .Routing = ni.Routing
                                .ItemType = ni.ItemType

                                alsarex.AssyParts.Add(ItemUpdate)
                                ' Saves right after each insert. The returned count of written
                                ' entries is added to Saved.
                                Dim x As Integer = alsarex.SaveChanges
                                Saved += x
                            End With
                            RaiseEvent AssyPartUpdate("Item Added; " & ni.AssyPartNumber)

                        ElseIf ItemRec.Count = 1 Then
                            ' Enumerating ItemRec loads the row as a tracked entity, so property
                            ' changes made to ir are written by the SaveChanges after the loop.
                            For Each ir As T2DS_FIT.AssyPart In ItemRec
                                ' This check is stricter than the first pass: costs are compared
                                ' even when the input is zero, and a zero input routing counts as
                                ' a match. A zero input cost can therefore mark the row as
                                ' different, but the guarded assignments below still leave that
                                ' stored cost unchanged.
                                If (ir.UnitCost = ni.UnitCost _
                                    And ir.AssyPartNum = ni.AssyPartNumber _
                                    And ir.AssyDesc1 = ni.Description1 _
                                    And ir.AssyDesc2 = ni.Description2 _
                                    And ir.OFOKanban = ni.OFOKanban _
                                    And ir.BuyMake = ni.BuyMake _
                                    And ir.AssyPartActive = ni.AssyPartActive _
                                    And ir.CostCode = ni.CostCode _
                                    And ir.UOM = ni.UOM _
                                        And ir.MaterialCost = ni.MaterialCost _
                                        And ir.LaborCost = ni.LaborCost _
                                        And ir.OveheadCost = ni.OverHeadCost _
                                        And ir.O08FBUR = ni.O08FBUR _
                                        And ir.O09PBUR = ni.O09PBUR _
                                        And ir.O10AMU = ni.O10AMU _
                                        And ir.O11VBUR = ni.O11VBUR _
                                        And ir.Vendor = ni.Vendor _
                                        And (ir.Routing = ni.Routing Or ni.Routing = 0) _
                                        And ir.ItemType = ni.ItemType) = False Then

                                    'Items are different
                                    'Update Item
                                    With ir
                                        ' Descriptive fields are always overwritten, even with
                                        ' blank values. DateAdded is set only on insert and is
                                        ' left alone here.
                                        .AssyPartNum = ni.AssyPartNumber
                                        .AssyDesc1 = ni.Description1
                                        .AssyDesc2 = ni.Description2
                                        .OFOKanban = ni.OFOKanban
                                        .BuyMake = ni.BuyMake
                                        .AssyPartActive = ni.AssyPartActive
                                        .CostCode = ni.CostCode
                                        .UOM = ni.UOM
                                        ' Costs are overwritten only by positive input values,
                                        ' which keeps the rule used to queue items in the first
                                        ' pass.
                                        If ni.UnitCost > 0 Then .UnitCost = ni.UnitCost
                                        If ni.MaterialCost > 0 Then .MaterialCost = ni.MaterialCost
                                        If ni.LaborCost > 0 Then .LaborCost = ni.LaborCost
                                        If ni.OverHeadCost > 0 Then .OveheadCost = ni.OverHeadCost
                                        If ni.O08FBUR > 0 Then .O08FBUR = ni.O08FBUR
                                        If ni.O09PBUR > 0 Then .O09PBUR = ni.O09PBUR
                                        If ni.O10AMU > 0 Then .O10AMU = ni.O10AMU
                                        If ni.O11VBUR > 0 Then .O11VBUR = ni.O11VBUR
                                        .Vendor = ni.Vendor
                                        .ItemType = ni.ItemType
                                        ' Routing is overwritten only when the input routing is
                                        ' positive, so a zero in the feed keeps the stored
                                        ' routing.
                                        If ni.Routing > 0 Then .Routing = ni.Routing
                                    End With

                                    RaiseEvent AssyPartUpdate("Item Updated; " & ni.AssyPartNumber)
                                End If
                            Next
                            ' Runs even when the row matched and nothing changed; in that case it
                            ' adds 0 to Saved.
                            Dim x As Integer = alsarex.SaveChanges
                            Saved += x
                        End If
                    Next

                    ' Closes the connection explicitly. The context is disposed anyway at End
                    ' Using.
                    alsarex.Database.Connection.Close()
                End Using

            End If
        End If

        PartsHash = Nothing
        NewItems = Nothing
        ItemUpdate = Nothing

        ' Total entries written across all inserts and updates. This is 0 when nothing was queued.
        Return Saved

    End Function

    ''' <summary>
    ''' Builds the snapshot used by ImportItemsData. Only the first row seen for each part number is
    ''' kept, and later duplicates are ignored. An exception in the loop is swallowed, and the
    ''' entries added up to that point are returned.
    ''' </summary>
    Public Function LoadPartsHashFromdB() As Hashtable
        Dim PartsHash As New Hashtable
        Dim AllItems As New List(Of StCl.scItemMaster)
        Dim cnt As Integer

        AllItems = Me.rtnAllAssyParts

        Try
            For Each aip As StCl.scItemMaster In AllItems
                System.Threading.Thread.CurrentThread.Join(0)
                If PartsHash.ContainsKey(aip.AssyPartNumber) Then
                Else
                    PartsHash.Add(aip.AssyPartNumber, aip)
                    cnt += 1
                End If
            Next
        Catch ex As Exception

        End Try

        Return PartsHash
    End Function

    ''' <summary>
    ''' Returns the mapped row only when exactly one row has this part number. For zero or several
    ''' matches it returns a new, empty scItemMaster rather than Nothing.
    ''' </summary>
    Public Function rtnByAssyPartNum(ByVal AssyPart As String) As StCl.scItemMaster
        Dim ai As New StCl.scItemMaster
        Dim ItemUpdate As T2DS_FIT.AssyPart = Nothing

        Using alsarex As New SE0085CTEntities
            alsarex.Database.Connection.ConnectionString = _CTConnection
            Dim Ent As IQueryable(Of T2DS_FIT.AssyPart) = alsarex.AssyParts.Where(Function(p) p.AssyPartNum = AssyPart)

            ' The projection runs as part of the SQL query. Note that the entity's OveheadCost
            ' maps to OverHeadCost. Count and then First run two separate queries.
            Dim ItemRec As IQueryable(Of StCl.scItemMaster) = From p In Ent _
                Select New StCl.scItemMaster With { _
                    .AssyPartId = p.AssyPartId, _
                    .AssyPartNumber = p.AssyPartNum, _
                    .Description1 = p.AssyDesc1, _
                    .Description2 = p.AssyDesc2, _
                    .BuyMake = p.BuyMake, _
                    .OFOKanban = p.OFOKanban, _
                    .AssyPartActive = p.AssyPartActive, _
                    .CostCode = p.CostCode, _
                    .UOM = p.UOM, _
                    .UnitCost = p.UnitCost, _
                    .MaterialCost = p.MaterialCost, _
                    .LaborCost = p.LaborCost, _
                    .OverHeadCost = p.OveheadCost, _
                    .O08FBUR = p.O08FBUR, _
                    .O09PBUR = p.O09PBUR, _
                    .O10AMU = p.O10AMU, _
                    .O11VBUR = p.O11VBUR, _
                    .Vendor = p.Vendor, _
                    .Routing = p.Routing, _
                    .ItemType = p.ItemType, _
                    .DateAdded = p.DateAdded}

            If ItemRec.Count = 1 Then ai = ItemRec.First

            alsarex.Database.Connection.Close()
        End Using

        Return ai
    End Function

    ''' <summary>
    ''' Same lookup as rtnByAssyPartNum, but matched on the table's ID. When the ID does not exist,
    ''' an empty scItemMaster is returned.
    ''' </summary>
    Public Function rtnByAssyPartId(ByVal AssyPartId As Integer) As StCl.scItemMaster

        Dim ai As New StCl.scItemMaster
        Dim ItemUpdate As T2DS_FIT.AssyPart = Nothing

        Using alsarex As New SE0085CTEntities
            alsarex.Database.Connection.ConnectionString = _CTConnection
            Dim Ent As IQueryable(Of T2DS_FIT.AssyPart) = alsarex.AssyParts.Where(Function(p) p.AssyPartId = AssyPartId)

            Dim ItemRec As IQueryable(Of StCl.scItemMaster) = From p In Ent _
                Select New StCl.scItemMaster With { _
                    .AssyPartId = p.AssyPartId, _
                    .AssyPartNumber = p.AssyPartNum, _
                    .Description1 = p.AssyDesc1, _
                    .Description2 = p.AssyDesc2, _
                    .BuyMake = p.BuyMake, _
                    .OFOKanban = p.OFOKanban, _
                    .AssyPartActive = p.AssyPartActive, _
                    .CostCode = p.CostCode, _
                    .UOM = p.UOM, _
                    .UnitCost = p.UnitCost, _
                    .MaterialCost = p.MaterialCost, _
                    .LaborCost = p.LaborCost, _
                    .OverHeadCost = p.OveheadCost, _
                    .O08FBUR = p.O08FBUR, _
                    .O09PBUR = p.O09PBUR, _
                    .O10AMU = p.O10AMU, _
                    .O11VBUR = p.O11VBUR, _
                    .Vendor = p.Vendor, _
                    .Routing = p.Routing, _
                    .ItemType = p.ItemType, _
                    .DateAdded = p.DateAdded}

            If ItemRec.Count = 1 Then ai = ItemRec.First

            alsarex.Database.Connection.Close()
        End Using

        Return ai
    End Function

    ''' <summary>
    ''' Loads the entire AssyParts table into memory. The Count check runs a COUNT query before
    ''' ToList fetches the rows, and an empty list is returned when the table has no rows.
    ''' </summary>
    Public Function rtnAllAssyParts() As List(Of StCl.scItemMaster)
        Dim ai As New List(Of StCl.scItemMaster)
        Dim ItemUpdate As T2DS_FIT.AssyPart = Nothing

        Using alsarex As New SE0085CTEntities
            alsarex.Database.Connection.ConnectionString = _CTConnection
            Dim Ent As IQueryable(Of T2DS_FIT.AssyPart) = alsarex.AssyParts

            Dim ItemRec As IQueryable(Of StCl.scItemMaster) = From p In Ent _
                Select New StCl.scItemMaster With { _
                    .AssyPartId = p.AssyPartId, _
                    .AssyPartNumber = p.AssyPartNum, _
                    .Description1 = p.AssyDesc1, _
                    .Description2 = p.AssyDesc2, _
                    .BuyMake = p.BuyMake, _
                    .OFOKanban = p.OFOKanban, _
                    .AssyPartActive = p.AssyPartActive, _
                    .CostCode = p.CostCode, _
                    .UOM = p.UOM, _
                    .UnitCost = p.UnitCost, _
                    .MaterialCost = p.MaterialCost, _
                    .LaborCost = p.LaborCost, _
                    .OverHeadCost = p.OveheadCost, _
                    .O08FBUR = p.O08FBUR, _
                    .O09PBUR = p.O09PBUR, _
                    .O10AMU = p.O10AMU, _
                    .O11VBUR = p.O11VBUR, _
                    .Vendor = p.Vendor, _
                    .Routing = p.Routing, _
                    .ItemType = p.ItemType, _
                    .DateAdded = p.DateAdded}

            If ItemRec.Count > 0 Then ai = ItemRec.ToList

            alsarex.Database.Connection.Close()
        End Using

        Return ai
    End Function

    ''' <summary>
    ''' Substring search on part number with paging, used for partial matches. Only the ID, number,
    ''' descriptions, BuyMake, OFOKanban and active flag are filled in, so cost fields stay at their
    ''' defaults. For example, SkipRecords 50 and TakeRecords 25 return matches 51 to 75 in
    ''' part-number order.
    ''' </summary>
    Public Function rtnLikeAssyParts(ByVal AssyPart As String, Optional ByVal SkipRecords As Integer = 0, Optional ByVal TakeRecords As Integer = Integer.MaxValue) As List(Of StCl.scItemMaster)
        Dim ai As New List(Of StCl.scItemMaster)

        Using alsarex As New SE0085CTEntities
            alsarex.Database.Connection.ConnectionString = _CTConnection
            Dim Ent As IQueryable(Of T2DS_FIT.AssyPart) = alsarex.AssyParts
            ' Ordering is required because LINQ to Entities supports Skip only on sorted input.
            ' Contains becomes a LIKE match in the generated SQL.
            Dim x As IOrderedQueryable(Of T2DS_FIT.AssyPart) = From p In Ent Where p.AssyPartNum.Contains(AssyPart) Order By p.AssyPartNum

            Dim ItemRec As IQueryable(Of StCl.scItemMaster) = From p In x _
            Select New StCl.scItemMaster With { _
                .AssyPartId = p.AssyPartId, _
                .AssyPartNumber = p.AssyPartNum, _
                .Description1 = p.AssyDesc1, _
                .Description2 = p.AssyDesc2, _
                .BuyMake = p.BuyMake, _
                .OFOKanban = p.OFOKanban, _
                .AssyPartActive = p.AssyPartActive _
                } _
            Skip SkipRecords _
            Take TakeRecords

            ' When nothing matches, or SkipRecords passes the last match, the empty list created
            ' at the start is returned.
            If ItemRec.Count > 0 Then ai = ItemRec.ToList

            alsarex.Database.Connection.Close()
        End Using

        Return ai
    End Function

End Class
