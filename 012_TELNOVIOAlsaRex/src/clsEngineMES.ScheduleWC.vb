' Works out the scheduled start and finish for one routing step at its work center, writing the
' results back into the step record passed in. The finish is backed off from the order target by
' the next work center's queue time plus this center's lead time. Run time is built from the base
' time, any labor content, and feature times driven by the order's serial text and complexity
' inputs. It is then stretched from working minutes to calendar minutes by the shift fraction.
' Both dates are finally passed through ProcessWeekEndsHolidays, and the pair it returns replaces
' them.
Imports System.Data.SqlClient
Imports System.Data.OleDb

Partial Public Class clsEngineMES

    ''' <summary>
    ''' RtStep is ByRef and is updated in place (due_fn, due_st, run_tm_tot, RoutingNextWorkCtr and
    ''' possibly AssemblyLineId). RtStep.dt_eto_workctr must be a key in WCDef, or the first indexer
    ''' call throws.
    ''' </summary>
    Private Function ScheduleWC(ByRef WCDef As Dictionary(Of String, T2DS_FIT.RoutingSeq), ByRef RtStep As StCl.scMESUpdateFull, ByVal OrdSER As String, ByVal ElecClpx As String, ByVal MechClpx As String, ByVal SectCnt As Integer) As Boolean
        Dim HrsPerShift As Integer = 16
        ' Fraction of a day that is worked: 16 / 24 ≈ 0.6667, later used to convert working
        ' minutes into elapsed minutes.
        Dim VlShiftPerDay As Double = HrsPerShift / 24
        Dim DateVal As TELNOVIO.AlsaRex.scDateValidate
        Dim QTime, BaseTime, SetupTm, RunTime As Integer
        Dim LaborTm As Integer
        Dim SubSetUp(), ITem, FeatKey, MechFeatTm, ElecFeatTm, NewFeatTm As String

        RunTime = 0
        QTime = 0
        SetupTm = 0


        ' Queue time comes from the next work center's definition, and only when that center
        ' exists in WCDef; otherwise it stays 0.
        If WCDef.ContainsKey(WCDef(RtStep.dt_eto_workctr).RtSeqNextWorkCtr) Then
            QTime = WCDef(WCDef(RtStep.dt_eto_workctr).RtSeqNextWorkCtr).RtSeqQueueTm
        End If


        ' Lead time of the current center adds to the queue, e.g. queue 30 plus lead 60 gives
        ' QTime 90.
        If WCDef(RtStep.dt_eto_workctr).RtSeqLeadTm > 0 Then
            QTime = QTime + WCDef(RtStep.dt_eto_workctr).RtSeqLeadTm
        End If

        ' All times are minutes, so with QTime 90 the finish is 90 minutes before the order
        ' target; with no queue or lead it equals the target.
        If QTime > 0 Then
            RtStep.due_fn = RtStep.od_trgt_dt.AddMinutes(-1 * QTime)
        Else
            RtStep.due_fn = RtStep.od_trgt_dt
        End If


        BaseTime = WCDef(RtStep.dt_eto_workctr).RtSeqBaseTm

        LaborTm = 0

        ' Labor minutes are added only for work centers present in _dtLaborContent; LaborTm stays
        ' 0 otherwise, which also keeps the PLC feature times below from applying.
        If _dtLaborContent.ContainsKey(RtStep.dt_eto_workctr) Then
            LaborTm = LoadLabor(RtStep)
            BaseTime = BaseTime + LaborTm
        End If

        ' Feature times are considered only if at least one of the five is positive, so the key
        ' string is not split for centers without features.
        If (WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm1 > 0) Or (WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm2 > 0) Or _
           (WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm3 > 0) Or (WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm4 > 0) Or _
           (WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm5 > 0) Then

            ' The feature key is a colon-separated list; segment k pairs with feature time k+1,
            ' e.g. "x;PLC:y;MechCplx" gives two segments.
            SubSetUp = WCDef(RtStep.dt_eto_workctr).RtSeqFeatureKey.Split(":"c)

            If WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm1 > 0 Then
                If SubSetUp.Count > 0 Then
                    ' The item is the text after the first ";" in the segment; with no ";" IndexOf
                    ' returns -1, so the whole segment is used.
                    ITem = SubSetUp(0).Substring(SubSetUp(0).IndexOf(";") + 1)
                    ' When the order serial text contains the item, a flat feature time is added.
                    If OrdSER.Contains(ITem.Trim) Then
                        If ITem.Trim.Contains("PLC") Then
                            ' A PLC item adds its time only when labor exceeds 1440 minutes (one
                            ' full day); otherwise it adds nothing.
                            If LaborTm > (24 * 60) Then
                                BaseTime = BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm1
                            End If
                        Else
                            BaseTime = BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm1
                        End If
                    Else
                        ' Items not found in the serial text scale the feature time by a
                        ' complexity input. The complexity strings are converted to numbers and
                        ' squared, e.g. time 10 with MechClpx "3" adds 10 × 9 = 90.
                        If ITem.Contains("MechCplx") Then
                            BaseTime = CInt(BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm1 * (MechClpx ^ 2))
                        ElseIf ITem.Contains("ElecCplx") Then
                            BaseTime = CInt(BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm1 * (ElecClpx ^ 2))
                        ElseIf ITem.Contains("SectCnt") Then
                            ' Section-count scaling is linear: feature time 15 with 4 sections
                            ' adds 60.
                            BaseTime = BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm1 * SectCnt
                        End If
                    End If

                End If
            End If

            ' Same rules as the first feature, using the second key segment and the second feature
            ' time.
            If WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm2 > 0 Then
                If SubSetUp.Count > 0 Then
                    ITem = SubSetUp(1).Substring(SubSetUp(1).IndexOf(";") + 1)

                    If OrdSER.Contains(ITem.Trim) Then
                        If ITem.Trim.Contains("PLC") Then
                            If LaborTm > (24 * 60) Then
                                BaseTime = BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm2
                            End If
                        Else
                            BaseTime = BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm2
                        End If
                    Else
                        If ITem.Contains("MechCplx") Then
                            BaseTime = CInt(BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm2 * (MechClpx ^ 2))
                        ElseIf ITem.Contains("ElecCplx") Then
                            BaseTime = CInt(BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm2 * (ElecClpx ^ 2))
                        ElseIf ITem.Contains("SectCnt") Then
                            BaseTime = BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm2 * SectCnt
                        End If
                    End If

                End If
            End If

            ' Same rules, using the third key segment and the third feature time.
            If WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm3 > 0 Then
                If SubSetUp.Count > 0 Then
                    ITem = SubSetUp(2).Substring(SubSetUp(2).IndexOf(";") + 1)
                    If OrdSER.Contains(ITem.Trim) Then
                        If ITem.Trim.Contains("PLC") Then
                            If LaborTm > (24 * 60) Then
                                BaseTime = BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm3
                            End If
                        Else
                            BaseTime = BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm3
                        End If
                    Else
                        If ITem.Contains("MechCplx") Then
                            BaseTime = CInt(BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm3 * (MechClpx ^ 2))
                        ElseIf ITem.Contains("ElecCplx") Then
                            BaseTime = CInt(BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm3 * (ElecClpx ^ 2))
                        ElseIf ITem.Contains("SectCnt") Then
                            BaseTime = BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm3 * SectCnt
                        End If
                    End If

                End If
            End If

            ' Same rules, using the fourth key segment and the fourth feature time.
            If WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm4 > 0 Then
                If SubSetUp.Count > 0 Then
                    ITem = SubSetUp(3).Substring(SubSetUp(3).IndexOf(";") + 1)
                    If OrdSER.Contains(ITem.Trim) Then
                        If ITem.Trim.Contains("PLC") Then
                            If LaborTm > (24 * 60) Then
                                BaseTime = BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm4
                            End If
                        Else
                            BaseTime = BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm4
                        End If
                    Else
                        If ITem.Contains("MechCplx") Then
                            BaseTime = CInt(BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm4 * (MechClpx ^ 2))
                        ElseIf ITem.Contains("ElecCplx") Then
                            BaseTime = CInt(BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm4 * (ElecClpx ^ 2))
                        ElseIf ITem.Contains("SectCnt") Then
                            BaseTime = BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm4 * SectCnt
                        End If
                    End If

                End If
            End If

            ' Same rules, using the fifth key segment and the fifth feature time.
            If WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm5 > 0 Then
                If SubSetUp.Count > 0 Then
                    ITem = SubSetUp(4).Substring(SubSetUp(4).IndexOf(";") + 1)
                    If OrdSER.Contains(ITem.Trim) Then
                        If ITem.Trim.Contains("PLC") Then
                            If LaborTm > (24 * 60) Then
                                BaseTime = BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm5
                            End If
                        Else
                            BaseTime = BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm5
                        End If
                    Else
                        If ITem.Contains("MechCplx") Then
                            BaseTime = CInt(BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm5 * (MechClpx ^ 2))
                        ElseIf ITem.Contains("ElecCplx") Then
                            BaseTime = CInt(BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm5 * (ElecClpx ^ 2))
                        ElseIf ITem.Contains("SectCnt") Then
                            BaseTime = BaseTime + WCDef(RtStep.dt_eto_workctr).RtSeqFeatureTm5 * SectCnt
                        End If
                    End If

                End If
            End If


        End If


        ' Only the two listed line codes set AssemblyLineId; any other value leaves it as it was.
        Select Case RtStep.hd_eto_ln.Trim
            Case "SWBD"
                RtStep.AssemblyLineId = 1
            Case "LVDO"
                RtStep.AssemblyLineId = 2
        End Select

        RtStep.RoutingNextWorkCtr = WCDef(RtStep.dt_eto_workctr).RtSeqNextWorkCtr

        ' Working minutes become elapsed minutes and are rounded into an Integer, e.g. BaseTime
        ' 120 / 0.6667 = 180.
        RunTime = BaseTime / VlShiftPerDay
        RtStep.run_tm_tot = RunTime

        ' The start is the finish moved back by the elapsed run time, so it depends on due_fn
        ' already being set from the queue step.
        RtStep.due_st = RtStep.due_fn.AddMinutes(-1 * RunTime)

        DateVal = New scDateValidate
        ' The helper receives finish and start and returns a validated pair. The step keeps
        ' exactly the dates it returns, which may differ from the ones just computed.
        DateVal = ProcessWeekEndsHolidays(RtStep.due_fn, RtStep.due_st)

        RtStep.due_fn = DateVal.EndDate
        RtStep.due_st = DateVal.StartDate

        ' The shown code has no failing path; every completed call returns True.
        Return True
    End Function


End Class
