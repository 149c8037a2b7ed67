Imports TELNOVIO.StCl

Partial Public Class clsFASorders

    ''' <summary>
    ''' FASAsmblLn value of an assembly line: 221B breakers, 221 cradles, FAB fabrication.
    ''' </summary>
    Private Function FASLine(ByVal FasAssemblyLine As emFASAsmblyLn) As String
        Select Case FasAssemblyLine
            Case emFASAsmblyLn.Breakers : Return "221B"
            Case emFASAsmblyLn.Cradles : Return "221"
            Case Else : Return "FAB"
        End Select
    End Function

#Region "Summary workbook filters"
    ''' <summary>
    ''' Open final-assembly (221/221B) order.
    ''' </summary>
    Private Function checkIfFas(ByVal Order As scOrderFas) As Boolean
        Return (Order.OrdFASExt.FASAsmblLn = "221" Or Order.OrdFASExt.FASAsmblLn = "221B") And Order.OrdFASExt.FASUnfilledQty > 0
    End Function

    ''' <summary>
    ''' Open fabrication order.
    ''' </summary>
    Private Function checkIfFab(ByVal Order As scOrderFas) As Boolean
        Return Order.OrdFASExt.FASAsmblLn = "FAB" And Order.OrdFASExt.FASUnfilledQty > 0
    End Function

    ''' <summary>
    ''' Open final-assembly order that is due (due date today or earlier).
    ''' </summary>
    Private Function checkIfFasOure(ByVal Order As scOrderFas) As Boolean
        Return checkIfFas(Order) And Order.OrdFASExt.FASDueDt <= Date.Today
    End Function

    ''' <summary>
    ''' Open fabrication order that is due (due date today or earlier).
    ''' </summary>
    Private Function checkIfFabOurN(ByVal Order As scOrderFas) As Boolean
        Return checkIfFab(Order) And Order.OrdFASExt.FASDueDt <= Date.Today
    End Function
#End Region

#Region "Internal build requests"
    ''' <summary>
    ''' Open section build requests (requested, completion not stamped) of one assembly line, one
    ''' row per FAS order and section, by required date.
    ''' </summary>
    Public Function rtnFASBuildReqLongInternal(ByVal FasAssemblyLine As emFASAsmblyLn) As List(Of scOrdFASExtGrid01)
        Return rtnFASRequests(FASLine(FasAssemblyLine), False)
    End Function

    ''' <summary>
    ''' The open section build requests whose FAS order has completions, for UpdateFASInternalComplete.
    ''' </summary>
    Public Function rtnFASBuildCompleteInternal(ByVal FasAssemblyLine As emFASAsmblyLn) As List(Of scOrdFASExtGrid01)
        Return rtnFASRequests(FASLine(FasAssemblyLine), True)
    End Function

    Private Function rtnFASRequests(ByVal AsmblLn As String, ByVal WithCompletions As Boolean) As List(Of scOrdFASExtGrid01)
        Using ctx As New SE0085CTEntities
            ctx.Database.Connection.ConnectionString = _CTConnection
            Dim q = From d In ctx.OrdFASExtDtls
                    Where d.OrdFASExt.FASAsmblLn = AsmblLn And d.OrdBldRequest = True And
                          (d.OrdBldCompleteDt Is Nothing Or d.OrdBldCompleteDt <= CDate("01/01/1901")) And
                          (Not WithCompletions Or d.OrdFASExt.FASCmplQty > 0)
                    Order By d.OrdBldRequiredDt, d.OrdFASExt.FASOrdNbr, d.OrdSection.OrdSectsNum
                    Select d.OrdFASExt, d.OrdFASExt.OrderLine, d.OrdFASExt.OrderLine.SEOrder, d.OrdSection, Dtl = d
            Dim rtn As New List(Of scOrdFASExtGrid01)
            For Each r In q.ToList
                Dim g = ToGrid(r.OrdFASExt, r.OrderLine, r.SEOrder)
                g.OrdSectsNum = r.OrdSection.OrdSectsNum
                g.TotReqQty = If(r.Dtl.OrdBldReqSectQty, 0)
                g.OrdBldReqShipSpt = If(r.Dtl.OrdBldReqShipSpt, 0)
                If r.Dtl.OrdBldRequiredDt.HasValue Then g.OrdBldRequiredDt = r.Dtl.OrdBldRequiredDt.Value
                rtn.Add(g)
            Next
            Return rtn
        End Using
    End Function

    Private Function ToGrid(ByVal f As OrdFASExt, ByVal l As OrderLine, ByVal o As SEOrder) As scOrdFASExtGrid01
        Dim g As New scOrdFASExtGrid01
        g.OrderId = o.OrderId
        g.OrderFO = o.OrderFO
        g.OrderJobName = o.OrderJobName
        g.OrderLineId = l.OrderLineId
        g.OrderLineNum = l.OrderLineNum
        g.OrderLineSL = l.OrderLineSL
        g.OrderLineSS = l.OrderLineSS
        If l.OrderLineShipDt.HasValue Then g.OrderLineShipDt = l.OrderLineShipDt.Value
        g.OrdFASExtId = f.OrdFASExtId
        g.FASOrdNbr = f.FASOrdNbr
        g.FASAsmblLn = f.FASAsmblLn
        g.FASWorkCtr = f.FASWorkCtr
        g.FASOrdQty = If(f.FASOrdQty, 0)
        g.FASUnfilledQty = If(f.FASUnfilledQty, 0)
        g.FASCmplQty = If(f.FASCmplQty, 0)
        If f.FASDueDt.HasValue Then g.FASDueDt = f.FASDueDt.Value
        g.FASPrgrsPnt = If(f.FASPrgrsPnt, 0)
        g.OrdCatlgNbr = f.OrdCatlgNbr
        g.OrdMfgPartNbr = f.OrdMfgPartNbr
        g.OrdCdDesc = f.OrdCdDesc
        g.OrdProdLn = f.OrdProdLn
        Return g
    End Function

    ''' <summary>
    ''' Requests (or cancels) the internal build of cradles (eCradle*, line 221) or breakers (e221*,
    ''' line 221B) for one section of an order line, or all sections when SectionNbr is 0. Returns
    ''' the sections changed; Nothing when the order line or its FAS order on that line is not
    ''' found; an empty list when every section already was as asked.
    ''' </summary>
    Public Function Set221InternalBuildReq(ByVal OrderInfo As scOrderData, ByVal SectionNbr As Integer, ByVal RequiredDt As Date, ByVal RequestType As em221BldReqtype) As List(Of scFASBldReqInfo)
        Dim AsmblLn As String = If(RequestType = em221BldReqtype.eCradleBuild Or RequestType = em221BldReqtype.eCradleCancel, "221", "221B")
        Dim Build As Boolean = (RequestType = em221BldReqtype.eCradleBuild Or RequestType = em221BldReqtype.e221BldML Or RequestType = em221BldReqtype.e221BldQCtest)
        Using ctx As New SE0085CTEntities
            ctx.Database.Connection.ConnectionString = _CTConnection
            Dim ol = (From l In ctx.OrderLines
                      Where l.SEOrder.OrderFO = OrderInfo.OrderFO And l.OrderLineNum = OrderInfo.OrderLineNum And
                            l.OrderLineSL = OrderInfo.OrderLineSL And l.OrderLineSS = OrderInfo.OrderLineSS
                      Select l).FirstOrDefault
            If ol Is Nothing Then Return Nothing
            Dim fas = ctx.OrdFASExts.Where(Function(f) f.OrderLineId = ol.OrderLineId And f.FASAsmblLn = AsmblLn).ToList
            If fas.Count = 0 Then Return Nothing
            Dim sects = ctx.OrdSections.Where(Function(s) s.OrderLineId = ol.OrderLineId And (SectionNbr = 0 Or s.OrdSectsNum = SectionNbr)).OrderBy(Function(s) s.OrdSectsNum).ToList
            If sects.Count = 0 Then Return Nothing
            Dim rtn As New List(Of scFASBldReqInfo)
            For Each f In fas
                For Each s In sects
                    Dim fid As Integer = f.OrdFASExtId
                    Dim sid As Integer = s.OrdSectsId
                    Dim dtl = ctx.OrdFASExtDtls.Where(Function(d) d.OrdFASExtId = fid And d.OrdSectsId = sid).FirstOrDefault
                    If Build Then
                        If dtl IsNot Nothing AndAlso dtl.OrdBldRequest = True Then Continue For
                        If dtl Is Nothing Then
                            dtl = New OrdFASExtDtl With {.OrdFASExtId = fid, .OrdSectsId = sid, .OrdBldReqSectQty = f.FASOrdQty, .OrdBldReqShipSpt = s.OrdSectShipSpt}
                            ctx.OrdFASExtDtls.Add(dtl)
                        End If
                        dtl.OrdBldRequest = True
                        dtl.OrdBldRequestedDt = Date.Now
                        dtl.OrdBldRequiredDt = RequiredDt
                        dtl.OrdBldCompleteDt = CDate("01/01/1901")
                    Else
                        If dtl Is Nothing OrElse dtl.OrdBldRequest <> True Then Continue For
                        dtl.OrdBldRequest = False
                    End If
                    rtn.Add(New scFASBldReqInfo With {.OrdCatlgNbr = f.OrdCatlgNbr, .OrdMfgPartNbr = f.OrdMfgPartNbr, .OrdBldRequiredDt = RequiredDt,
                                                      .OrdSectsNum = s.OrdSectsNum, .OrdBldReqSectQty = If(dtl.OrdBldReqSectQty, 0)})
                Next
            Next
            ctx.SaveChanges()
            Return rtn
        End Using
    End Function
#End Region

#Region "Loading and schedule"
    ''' <summary>
    ''' Open FAS orders of the line due by EndDate, one row per FAS order with the requested
    ''' sections in SectionList ("1,2"; "0", all sections, when none is requested), by due date.
    ''' </summary>
    Public Function rtnFASScheduleAll(ByVal EndDate As Date, ByVal FasAssemblyLine As emFASAsmblyLn) As List(Of scOrdFASExtGrid01)
        Dim AsmblLn As String = FASLine(FasAssemblyLine)
        Using ctx As New SE0085CTEntities
            ctx.Database.Connection.ConnectionString = _CTConnection
            Dim q = From f In ctx.OrdFASExts
                    Where f.FASAsmblLn = AsmblLn And f.FASUnfilledQty > 0 And f.FASDueDt <= EndDate
                    Order By f.FASDueDt, f.FASOrdNbr
                    Select f, f.OrderLine, f.OrderLine.SEOrder,
                           Sects = From d In f.OrdFASExtDtls Where d.OrdBldRequest = True Order By d.OrdSection.OrdSectsNum Select d.OrdSection.OrdSectsNum
            Dim rtn As New List(Of scOrdFASExtGrid01)
            For Each r In q.ToList
                Dim g = ToGrid(r.f, r.OrderLine, r.SEOrder)
                g.SectionList = If(r.Sects.Any, String.Join(",", r.Sects), "0")
                rtn.Add(g)
            Next
            Return rtn
        End Using
    End Function

    ''' <summary>
    ''' Unfilled quantities of the line's open FAS orders per due day from today to EndDate (weekdays;
    ''' overdue orders count on today), split OEM / product line 258 / 279.
    ''' </summary>
    Public Function rtnFASCountsScheduled(ByVal EndDate As Date, ByVal FasAssemblyLine As emFASAsmblyLn) As List(Of scFASCnts)
        Dim AsmblLn As String = FASLine(FasAssemblyLine)
        Using ctx As New SE0085CTEntities
            ctx.Database.Connection.ConnectionString = _CTConnection
            Dim rows = (From f In ctx.OrdFASExts
                        Where f.FASAsmblLn = AsmblLn And f.FASUnfilledQty > 0 And f.FASDueDt <= EndDate
                        Select f.FASDueDt, f.OrdProdLn, Qty = f.FASUnfilledQty).ToList
            Return CountByDay(EndDate, rows.Select(Function(r) Tuple.Create(r.FASDueDt.Value, r.OrdProdLn, r.Qty.Value)))
        End Using
    End Function

    ''' <summary>
    ''' The same counts by the build schedule: requested section quantities of open build requests
    ''' per required day.
    ''' </summary>
    Public Function rtnFASCountsBSLogic(ByVal EndDate As Date, ByVal FasAssemblyLine As emFASAsmblyLn) As List(Of scFASCnts)
        Dim AsmblLn As String = FASLine(FasAssemblyLine)
        Using ctx As New SE0085CTEntities
            ctx.Database.Connection.ConnectionString = _CTConnection
            Dim rows = (From d In ctx.OrdFASExtDtls
                        Where d.OrdFASExt.FASAsmblLn = AsmblLn And d.OrdBldRequest = True And
                              (d.OrdBldCompleteDt Is Nothing Or d.OrdBldCompleteDt <= CDate("01/01/1901")) And d.OrdBldRequiredDt <= EndDate
                        Select d.OrdBldRequiredDt, d.OrdFASExt.OrdProdLn, Qty = d.OrdBldReqSectQty).ToList
            Return CountByDay(EndDate, rows.Select(Function(r) Tuple.Create(r.OrdBldRequiredDt.Value, r.OrdProdLn, If(r.Qty, 0))))
        End Using
    End Function

    Private Function CountByDay(ByVal EndDate As Date, ByVal Rows As IEnumerable(Of Tuple(Of Date, String, Integer))) As List(Of scFASCnts)
        Dim rtn As New List(Of scFASCnts)
        Dim dy As Date = Date.Today
        While dy <= EndDate.Date
            If dy.DayOfWeek <> DayOfWeek.Saturday And dy.DayOfWeek <> DayOfWeek.Sunday Then
                Dim c As New scFASCnts With {.DueDate = dy}
                For Each r In Rows.Where(Function(x) x.Item1.Date = dy Or (dy = Date.Today And x.Item1.Date < dy))
                    Select Case If(r.Item2, "").Trim
                        Case "258" : c.I258Cnt += r.Item3
                        Case "279" : c.I279Cnt += r.Item3
                        Case Else : c.OEMCnt += r.Item3
                    End Select
                Next
                rtn.Add(c)
            End If
            dy = dy.AddDays(1)
        End While
        Return rtn
    End Function
#End Region

End Class
