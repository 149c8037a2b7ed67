' Deletes labor vouchers, and optionally their routing row, for one routing id. It also schedules
' a sub-process by walking routing work centers backwards from a tie work center. ScheduleSubProc
' keeps a queue of work centers and schedules each center's orders through ScheduleWC.
' SyncShipSplt then aligns the dates of orders that share a ship split. Section target dates are
' shared across the walk: once a center in the SubSeq series is scheduled, its orders' start dates
' become the targets for the centers that feed it.
Option Strict Off

Imports TELNOVIO.StCl
Imports TELNOVIO.dBc
Imports System.Math
Imports System.Data.Entity
Imports System.Data.SqlClient
Imports System.Transactions
Imports TELNOVIO

Partial Public Class clsEngineMES

    Public Function dBDeleteDataByRoutingId(ByVal RoutingId As Integer, Optional ByVal delRouting As Boolean = False, Optional ByVal delVouchers As Boolean = False) As Boolean
        Dim RecordsSaved As Integer = 0

        ' Deleting the routing always deletes its vouchers too; with both flags False nothing is
        ' touched and the call reports False.
        If delRouting Then
            delVouchers = True
        Else
            If Not delVouchers Then Return False
        End If

        Using ct As New SE0085CTEntities
            ct.Database.Connection.ConnectionString = _CTConnection

            ' The group join pairs each matching routing row with all of its labor vouchers, so
            ' one query serves both delete modes.
            Dim RoutingQ = From r In ct.SectionsRoutings
                           Group Join v In ct.LaborVouchers On r.RoutingId Equals v.SectionsRouting.RoutingId Into vt = Group
                           Where r.RoutingId = RoutingId
                           Select r, vt

            Dim HasChanges As Boolean = False
            If RoutingQ.Count = 0 Then
            Else
                For Each RoutingItem In RoutingQ
                    If delVouchers Then
                        If Not RoutingItem.vt.Count = 0 Then
                            ' A failure while marking removals returns before SaveChanges, so
                            ' nothing from this call is persisted when the context is disposed.
                            Try
                                For Each Voucher In RoutingItem.vt
                                    ct.LaborVouchers.Remove(Voucher)
                                    HasChanges = True
                                Next
                            Catch ex As Exception
                                Return False
                            End Try
                        End If
                    End If
                    If delRouting Then
                        If Not RoutingItem.r Is Nothing Then
                            Try
                                ct.SectionsRoutings.Remove(RoutingItem.r)
                                HasChanges = True
                            Catch ex As Exception
                                Return False
                            End Try
                        End If
                    End If
                Next
            End If

            ' SaveChanges runs once, so the removed vouchers and the removed routing row are
            ' committed in a single call.
            If HasChanges Then RecordsSaved = ct.SaveChanges()
            ct.Database.Connection.Close()
        End Using

        ' Returns True only when at least one row was deleted; a routing id with no rows, or with
        ' no vouchers when only vouchers are requested, yields False.
        If RecordsSaved > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

#Region " Schedule Work-Centers (Operations) "
    Public Sub ScheduleSubProc(ByRef OrderList As List(Of scMESUpdateFull), ByVal SubSeq As String, ByVal SubProcTieWC As String,
                               ByVal OrdSER As String, ByVal ElecClpx As String, ByVal MechClpx As String,
                               ByVal SectCnt As Integer, ByVal TargetDate() As Date)
        Dim RoutingDic As Dictionary(Of String, RoutingSeq) = Nothing
        Dim WorkCenterIn As String = ""
        Dim WorkCentersToProcess As New List(Of String)
        Dim PrimeDueDt As Date = CType("01/01/1901", Date)
        Dim wrkCenterProcessCnt As Integer = 0
        Dim orderUnprocessedCount As Integer = 1
        ' The upper bound of 25 gives 26 slots, but only 0 to 24 are copied, so slot 25 keeps the
        ' default Date. The array is indexed by hd_sect_id, so section ids must stay within 0 to
        ' 25.
        Dim SectTargetDate(25) As Date

        For Index = 0 To 24
            SectTargetDate(Index) = TargetDate(Index)
        Next
        ' The queue starts at the tie work center, and feeder centers are appended as they are
        ' found.
        WorkCentersToProcess.Add(SubProcTieWC)
        '---------------------------------------------------------------------
        Using ct As New SE0085CTEntities
            ct.Database.Connection.ConnectionString = _CTConnection

            Dim tempQ = From rs In ct.RoutingSeqs
                        Where rs.AssemblyLine.AssemLineId = _AssemblyLine.LevelId
                        Select rs

            If Not tempQ Is Nothing Then
                If tempQ.Count > 0 Then
                    '----------------------------------------------------------------------------------------- for each Row/Rt of WIP selected
                    RoutingDic = tempQ.ToDictionary(Function(changeType) changeType.RtSeqWorkCenter)
                    Do  'Start of Processing each WorkCenter that has been sequenced
                        '--------------------------------------------------------------------------------------------------------------0
                        WorkCenterIn = WorkCentersToProcess.Item(0)
                        ' The query is deferred and re-runs on every enumeration, so the later
                        ' loop over it sees the orders after ScheduleWC and SyncShipSplt have
                        ' changed them.
                        Dim OrderListSelection = From orderTemp In OrderList
                                                     Where orderTemp.due_wkr_cntr = WorkCenterIn
                                                     Order By orderTemp.hd_sect_id
                                                     Select orderTemp

                        If Not OrderListSelection Is Nothing Then
                            If OrderListSelection.Count > 0 Then
                                For Each orderToUpdate In OrderListSelection
                                    ' The target comes from the section's current date: the
                                    ' caller's date for the tie center, and a downstream start
                                    ' date for centers reached later.
                                    orderToUpdate.od_trgt_dt = SectTargetDate(orderToUpdate.hd_sect_id)
                                    orderToUpdate.RoutingProcessed = ScheduleWC(RoutingDic, orderToUpdate, OrdSER, ElecClpx, MechClpx, SectCnt)
                                Next
                                Call SyncShipSplt(OrderList, WorkCenterIn)
                            End If
                        End If
                        '--------------------------------------------------------------------------------------------------------------0
                        If (RoutingDic(WorkCenterIn).RtSeqSeries = SubSeq) Then
                            For Each orderToUpdate In OrderListSelection
                                SectTargetDate(orderToUpdate.hd_sect_id) = orderToUpdate.due_st
                            Next
                        End If

                        WorkCentersToProcess.Remove(WorkCenterIn)
                        '--------------------------------------------------------------------------------------------------------------0
                        Dim NextWkCtrQ = From rt In tempQ
                                         Where rt.RtSeqSeries = SubSeq And rt.RtSeqNextWorkCtr = WorkCenterIn
                                         Select rt.RtSeqWorkCenter

                        If Not NextWkCtrQ Is Nothing Then
                            If NextWkCtrQ.Count > 0 Then
                                For Each wc In NextWkCtrQ.ToList
                                    If Not WorkCentersToProcess.Contains(wc) Then WorkCentersToProcess.Add(wc)
                                Next
                            Else
                                If WorkCentersToProcess.Count = 0 Then Exit Do
                            End If
                            ' The loop ends only when no queued work centers remain.
                            If WorkCentersToProcess.Count = 0 Then Exit Do
                        End If
                        '------------------------------------------------------------------------------------------------------------
                    Loop    'Start of Processing each WorkCenter that has been sequenced
                    '----------------------------------------------------------------------------------------- for each Row of WIP selected
                End If
            End If
            ct.Database.Connection.Close()
        End Using
    End Sub

    Private Sub SyncShipSplt(ByRef OrderList As List(Of scMESUpdateFull), ByVal WorkCenter As String)
        ' Selects the same orders as in ScheduleSubProc, namely those due at this work center,
        ' sorted by section.
        Dim tempOrderListSelection = From shpsplt In OrderList
                                     Where shpsplt.due_wkr_cntr = WorkCenter
                                     Order By shpsplt.hd_sect_id
                                     Select shpsplt

        If Not tempOrderListSelection Is Nothing Then
            If tempOrderListSelection.Count > 0 Then
                Dim vListSplitSection = From shipSplit In tempOrderListSelection
                                        Select shipSplit.hd_shp_splt

                ' Lists the distinct split numbers. StartDate and EndDate line up with this list
                ' by index; their last slot goes unused because VB array sizes are upper bounds.
                Dim vList As List(Of Integer) = vListSplitSection.Distinct.ToList
                Dim StartDate(vList.Count) As Date
                Dim EndDate(vList.Count) As Date
                For Index = 0 To vList.Count - 1
                    ' Example: a split 7 whose orders start on the 3rd and 5th and finish on the
                    ' 10th and 12th yields a start of the 3rd and a finish of the 12th.
                    Dim temp = (From ss In tempOrderListSelection Where ss.hd_shp_splt = vList.Item(Index) Group By ss.hd_shp_splt Into Group Select New With {Key .due_st = Group.Min(Function(d) d.due_st), Key .due_fn = Group.Max(Function(d) d.due_fn)})
                    StartDate(Index) = temp.First.due_st
                    EndDate(Index) = temp.First.due_fn
                Next
                ' Each order in a split receives the earliest start and the latest finish among
                ' that split's orders at this work center.
                For Each OrderFromShpSplt In tempOrderListSelection
                    For Indx = 0 To vList.Count - 1
                        If OrderFromShpSplt.hd_shp_splt = vList.Item(Indx) Then
                            OrderFromShpSplt.due_st = StartDate(Indx)
                            OrderFromShpSplt.due_fn = EndDate(Indx)
                        End If
                    Next
                Next
            End If
        End If
    End Sub

#End Region

End Class
