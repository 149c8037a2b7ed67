Imports TELNOVIO.StCl

Partial Public Class clsEngineMES

    ''' <summary>
    ''' The sections of one order line in section order, each with its order, line and routing
    ''' count (sections without routings count 0). Nothing when the line has no sections.
    ''' </summary>
    Public Function StatusMES_o_l_rLOJ(ByVal OrderFO As String, ByVal OrderLineNum As String, ByVal OrderLineSL As String, ByVal OrderLineSS As String) As scMESTableStatus()
        Using ct As New SE0085CTEntities
            ct.Database.Connection.ConnectionString = _CTConnection
            ' The group join keeps a section that has no routings, so its rt.Count is 0, while the
            ' inner joins drop orders without lines and lines without sections. Ordering by
            ' OrdSectsNum and then OrdSectsId fixes the order of sections that share a number.
            Dim q = From o In ct.SEOrders
                    Join l In ct.OrderLines On o.OrderId Equals l.OrderId
                    Join s In ct.OrdSections On l.OrderLineId Equals s.OrderLineId
                    Group Join r In ct.SectionsRoutings On s.OrdSectsId Equals r.OrdSectsId Into rt = Group
                    Where o.OrderFO = OrderFO And l.OrderLineNum = OrderLineNum And l.OrderLineSL = OrderLineSL And l.OrderLineSS = OrderLineSS
                    Order By s.OrdSectsNum, s.OrdSectsId
                    Select o.OrderId, l.OrderLineId, s.OrdSectsId, Cnt = rt.Count
            ' ToList runs the query while the context is still open, so the Select below works on
            ' rows in memory.
            Dim rows = q.ToList
            If rows.Count = 0 Then Return Nothing
            Return rows.Select(Function(r) New scMESTableStatus With {.OrderId = r.OrderId, .OrderLineId = r.OrderLineId,
                                                                     .OrdSectsId = r.OrdSectsId, .OrdSecRoutingCount = r.Cnt}).ToArray
        End Using
    End Function

    ''' <summary>
    ''' Writes one section's MES rows (all stamped with the same OrdSectsId) to the section and its
    ''' routings: a routing is matched by work center and updated, or added when missing.
    ''' </summary>
    Public Sub UpdateMES_o_l_s_r(ByVal MESSectionRows As ArrayList)
        If MESSectionRows Is Nothing OrElse MESSectionRows.Count = 0 Then Exit Sub
        ' Only the first row supplies the section id and the section-level fields; every other row
        ' feeds only its routing.
        Dim first As scMESOrderInfo = MESSectionRows(0)
        Using ct As New SE0085CTEntities
            ct.Database.Connection.ConnectionString = _CTConnection
            ' Include loads the routings with the section, so the lookup below searches that
            ' collection in memory and also finds routings added earlier in the loop.
            Dim sect = ct.OrdSections.Include("SectionsRoutings").Where(Function(s) s.OrdSectsId = first.OrdSectsId).FirstOrDefault
            If sect Is Nothing Then
                lcLogWriter.logData("Section not found, MES update skipped for OrdSectsId; " & first.OrdSectsId)
                Exit Sub
            End If
            sect.OrdSectsProdNum = first.OrdSectsProdNum
            sect.OrdSectsCryptRt = Left(first.OrdSectsCryptRt, 15)
            sect.OrdSectsCurrWorkCtr = first.OrdSectsCurrWorkCtr
            sect.OrdSectShipSpt = first.OrdShipSplt
            For Each row As scMESOrderInfo In MESSectionRows
                Dim wc As String = row.RoutingWorkCenter
                ' If two routings share a work center, only the first is updated. If several rows
                ' share a work center, the last row's values are the ones kept.
                Dim rt As SectionsRouting = sect.SectionsRoutings.FirstOrDefault(Function(r) r.RoutingWorkCenter = wc)
                If rt Is Nothing Then
                    rt = New SectionsRouting
                    rt.RoutingWorkCenter = wc
                    ' A new routing gets the same 1901 queued date that InsertMESRoutingStep gives
                    ' new steps.
                    rt.RoutingQueuedDt = CDate("01/01/1901")
                    sect.SectionsRoutings.Add(rt)
                End If
                rt.RoutingNextWorkCtr = row.RoutingNextWorkCtr
                rt.RoutingRunTimeMin = row.RoutingRunTimeMin
                rt.RoutingSchStartDt = row.RoutingSchStartDt
                rt.RoutingSchFinishDt = row.RoutingSchFinishDt
                rt.RoutingActStartDt = row.RoutingActStartDt
                rt.RoutingActFinishDt = row.RoutingActFinishDt
                rt.RoutingStatusCD = row.RoutingStatusCD
            Next
            ' One SaveChanges stores the section fields, the changed routings and the new
            ' routings, which are linked to the section through its collection.
            ct.SaveChanges()
            ct.Database.Connection.Close()
        End Using
    End Sub

    ''' <summary>
    ''' Backward-schedules one order line's MES routing steps: each section's target date is its
    ''' od_trgt_dt (the CT order line's target date when the rows carry none), and every routing
    ''' series of the assembly line is walked upstream from its last work center (the one with no
    ''' next work center) by ScheduleSubProc.
    ''' </summary>
    Public Sub ScheduleOrder(ByRef OrderList As List(Of scMESUpdateFull))
        If OrderList Is Nothing OrElse OrderList.Count = 0 Then Exit Sub
        Dim key As New scOrderData
        ' Only the first entry's FOLineSLSS keys the extension and target-date lookups, so the
        ' whole list is handled as one order line.
        key.FOLineSLSS = OrderList(0).FOLineSLSS
        Dim OrdSER As String = ""
        ' When there is no extension row or a field is empty, the complexity values stay "0" and
        ' OrdSER stays empty.
        Dim ElecClpx As String = "0"
        Dim MechClpx As String = "0"
        Dim Ties As New List(Of RoutingSeq)
        Dim LineTargetDt As Date? = Nothing
        Using ct As New SE0085CTEntities
            ct.Database.Connection.ConnectionString = _CTConnection
            Dim ext = (From x In ct.OrderLinesExts
                       Where x.OrderLine.SEOrder.OrderFO = key.OrderFO And x.OrderLine.OrderLineNum = key.OrderLineNum And
                             x.OrderLine.OrderLineSL = key.OrderLineSL And x.OrderLine.OrderLineSS = key.OrderLineSS
                       Select x).FirstOrDefault
            If ext IsNot Nothing Then
                If ext.OrderLineSER IsNot Nothing Then OrdSER = ext.OrderLineSER
                If Not String.IsNullOrEmpty(ext.OrderLineElecClpx) Then ElecClpx = ext.OrderLineElecClpx
                If Not String.IsNullOrEmpty(ext.OrderLineMechClpx) Then MechClpx = ext.OrderLineMechClpx
            End If
            LineTargetDt = (From l In ct.OrderLines
                            Where l.SEOrder.OrderFO = key.OrderFO And l.OrderLineNum = key.OrderLineNum And
                                  l.OrderLineSL = key.OrderLineSL And l.OrderLineSS = key.OrderLineSS
                            Select l.OrderLineTargetDt).FirstOrDefault
            ' A tie step is one with no next work center, either Nothing or empty. Sorting by
            ' series makes the series run in a fixed order, with one ScheduleSubProc call for
            ' each.
            Ties = (From rs In ct.RoutingSeqs
                    Where rs.AssemLineId = _AssemblyLine.LevelId And (rs.RtSeqNextWorkCtr Is Nothing Or rs.RtSeqNextWorkCtr = "")
                    Order By rs.RtSeqSeries
                    Select rs).ToList
        End Using
        ' Only section ids 0 to 24 are stored, which matches the 0..24 copy made in
        ' ScheduleSubProc. Any other id leaves the default Date in its slot.
        Dim TargetDate(25) As Date
        For Each rtStep In OrderList
            ' A date at or before the 1901 marker counts as unset and takes the line's target
            ' date, but only when one was found.
            If rtStep.od_trgt_dt <= CDate("01/01/1901") And LineTargetDt.HasValue Then rtStep.od_trgt_dt = LineTargetDt.Value
            ' When several steps share a section id, the last one in list order sets that
            ' section's date.
            If rtStep.hd_sect_id >= 0 And rtStep.hd_sect_id <= 24 Then TargetDate(rtStep.hd_sect_id) = rtStep.od_trgt_dt
        Next
        ' A section with several routing steps counts once here.
        Dim SectCnt As Integer = OrderList.Select(Function(o) o.hd_sect_id).Distinct.Count
        For Each tie In Ties
            ' Every call updates the same OrderList entries, so a later series sees the dates set
            ' by earlier ones. Each call starts from the same TargetDate, because ScheduleSubProc
            ' changes only its own copy.
            ScheduleSubProc(OrderList, tie.RtSeqSeries, tie.RtSeqWorkCenter, OrdSER, ElecClpx, MechClpx, SectCnt, TargetDate)
        Next
    End Sub

End Class
