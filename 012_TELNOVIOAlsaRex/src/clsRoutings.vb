' Answers production-progress questions about order sections by reading routings, labor vouchers
' and associates through an Entity Framework context. The connection string is fetched once at
' construction and applied to every context before it is queried. The status methods share one
' pattern: a per-assembly-line table gives each known work center code a position in line order,
' the section's routings are placed at those positions, and the positions are walked from last to
' first to find what is in process, queued, backlogged or complete. ProdStatus, rtnODVProdStatus
' and rtnDashProdStatus fill an rltBklWIP result, while rtnCurrentWC, rtnCurrentWCbyPO and
' rtnWIPWC4Date return a single work center code. ProdStatus takes its line from the value given
' to the two-argument constructor; the other status methods take the line as a parameter.
Imports TELNOVIO.dBc
Imports TELNOVIO.StCl

Partial Public Class clsRoutings
    ''' <summary>
    ''' Connection string read by GetdBConnString in both constructors and assigned to each context
    ''' before its first query, so every method that builds a context depends on it being set.
    ''' </summary>
    Private _CTConnection As String
    ''' <summary>
    ''' Stored by the two-argument constructor; the parameterless constructor leaves it unset.
    ''' </summary>
    Private _Plant As TELNOVIO.StCl.scLevels
    ''' <summary>
    ''' Its LevelAbbrv chooses the work center table in ProdStatus. The parameterless constructor
    ''' leaves it unset, so ProdStatus is meant for instances built with the two-argument
    ''' constructor.
    ''' </summary>
    Private _AssemblyLine As TELNOVIO.StCl.scLevels

    ''' <summary>
    ''' Status of one work center within a section's routing, as returned by the status methods. The
    ''' Is flags are separate booleans, so several can be True together, for example IsWcRequired
    ''' with IsWcBacklog and IsWcWIPip. WcCurrent names the work center the walk settled on, and
    ''' OdSchedule holds a signed gap between a schedule date and either the clock or an actual
    ''' date.
    ''' </summary>
    Public Structure rltBklWIP
        Public IsWcRequired As Boolean
        Public IsWcBacklog As Boolean
        Public IsWcWIPq As Boolean
        Public IsWcWIPip As Boolean
        Public IsWcComplete As Boolean
        Public WcCurrent As String
        Public OdSchedule As TimeSpan

        ''' <summary>
        ''' A structure constructor needs a parameter, hence the flag: True clears every flag and
        ''' sets WcCurrent to an empty string, while False leaves WcCurrent as Nothing. OdSchedule
        ''' is not touched and stays at zero either way.
        ''' </summary>
        Public Sub New(ByVal InitStructure As Boolean)
            If InitStructure Then
                IsWcRequired = False
                IsWcBacklog = False
                IsWcWIPip = False
                IsWcWIPq = False
                IsWcComplete = False
                WcCurrent = ""
            End If
        End Sub
        ''' <summary>
        ''' Positive while CurrentPoint is still ahead of the clock and negative once it has passed;
        ''' with a scheduled finish at noon tomorrow and now at noon today the gap is +1 day.
        ''' </summary>
        Sub CalProgress(ByVal CurrentPoint As Date)
            OdSchedule = CurrentPoint - Date.Now
        End Sub
        ''' <summary>
        ''' Scheduled minus actual, so finishing early gives a positive gap: scheduled on day 10 and
        ''' finished on day 8 gives +2 days, and finishing on day 12 gives -2 days.
        ''' </summary>
        Sub CalProgressComplete(ByVal ScheduledFinish As Date, ByVal ActualFinish As Date)
            OdSchedule = ScheduledFinish - ActualFinish
        End Sub
    End Structure

    ''' <summary>
    ''' Loads only the connection string; _Plant and _AssemblyLine keep their default values.
    ''' </summary>
    Public Sub New()
        GetdBConnString()
    End Sub


    ''' <summary>
    ''' Keeps the plant and line for ProdStatus, then loads the connection string.
    ''' </summary>
    Public Sub New(ByVal Plant As TELNOVIO.StCl.scLevels, ByVal AssemblyLine As TELNOVIO.StCl.scLevels)

        _Plant = Plant
        _AssemblyLine = AssemblyLine
        GetdBConnString()

    End Sub

    ''' <summary>
    ''' Asks clsDBC.GetServer for the connection registered under the given name and copies out its
    ''' ConnectionString; the helper object is dropped straight after, so only the string is kept.
    ''' </summary>
    Private Sub GetdBConnString()
        Dim Server As New TELNOVIO.dBc.clsDBC

        Server.GetServer("SE0085CTEntities1")
        _CTConnection = Server.ConnectionString
        Server = Nothing

    End Sub

    ''' <summary>
    ''' Removes routing data for one Q2C value through the stored procedure mapped on the context;
    ''' the Using block disposes the context even when the call throws.
    ''' </summary>
    Public Sub DeleteRoutingData(ByVal Q2C As String)

        Using context As New SE0085CTEntities

            ' Has to be set before the procedure call opens the connection, so the string from
            ' GetdBConnString replaces whatever the context would use by default.
            context.Database.Connection.ConnectionString = _CTConnection

            context.sp_DeleteRoutingDataByQ2C(Q2C)

            ' Closes the connection on the normal path before the Using block disposes the
            ' context.
            context.Database.Connection.Close()

        End Using

    End Sub

    ''' <summary>
    ''' Rule used by rtnBreakerOrderReq: either every matching routing must have started at the work
    ''' center, or at least one must have.
    ''' </summary>
    Public Enum emBrkOrderCond
        AllSectionsStartedWC = 0
        OneSectionStartedWC = 1
    End Enum

    ''' <summary>
    ''' Finds one section by id and returns its header data together with the latest labor record at
    ''' its current work center. Each of the section, voucher and associate queries is used only
    ''' when it yields exactly one row; any other count leaves the earlier data in place, so an
    ''' unknown section id returns an empty scSectionRtLaData.
    ''' </summary>
    Public Function rtnCurrentWCPlusLabor(ByVal Plant As TELNOVIO.StCl.scLevels, ByVal AssemblyLine As TELNOVIO.StCl.scLevels, _
                                      ByVal SectionId As Integer, Optional ByVal OverRideCatalog As String = "x") As TELNOVIO.StCl.scSectionRtLaData

        Dim _Sections As IQueryable(Of TELNOVIO.StCl.scSectionRtLaData)
        Dim _Labors As IQueryable(Of TELNOVIO.StCl.scSectionRtLaData)
        Dim _Associates As IQueryable(Of TELNOVIO.StCl.scAssociateData)
        Dim _Associate As TELNOVIO.StCl.scAssociateData
        ' Created outside the Try so the Finally block can dispose it; there is no Catch, so query
        ' errors reach the caller after disposal.
        Dim _context As New SE0085CTEntities
        Dim wgSectionWorkCenter As String = ""
        Dim wfSectionId As Integer = SectionId
        ' Holds the single labor row before its operator and dates are copied onto the result.
        Dim weSectionRouting As New TELNOVIO.StCl.scSectionRtLaData
        ' Starts as an empty object, which is exactly what the caller receives when the section
        ' query does not return one row.
        Dim _CurrentWorkCenter As New TELNOVIO.StCl.scSectionRtLaData

        Try
            _context.Database.Connection.ConnectionString = _CTConnection ' Use deployment connection string

            ' Joins the section to its order line and order so one row carries section number,
            ' production order, ship date, line item, SL and SS numbers, factory order and the
            ' section's current work center.
            _Sections = (From sc In _context.OrdSections
                                      Join ol In _context.OrderLines On sc.OrderLine.OrderLineId Equals ol.OrderLineId
                                      Join so In _context.SEOrders On ol.SEOrder.OrderId Equals so.OrderId
                                Where sc.OrdSectsId = wfSectionId
                            Select New TELNOVIO.StCl.scSectionRtLaData With _
                                {.Section = sc.OrdSectsNum, .ProductionOrder = sc.OrdSectsProdNum, _
                                 .ShipDate = ol.OrderLineShipDt, .LineItem = ol.OrderLineNum, _
                                 .SLNumber = ol.OrderLineSL, .SSNumber = ol.OrderLineSS, _
                                 .FactoryOrder = so.OrderFO, _
                                 .WorkCenter = sc.OrdSectsCurrWorkCtr})

            ' Count runs the query once and First runs it again. Zero or several rows skip
            ' everything below and return the empty object.
            If _Sections.Count = 1 Then

                _CurrentWorkCenter = _Sections.First

                ' Base Routings on CurrentWorkCenter WorkCenter
                wgSectionWorkCenter = _CurrentWorkCenter.WorkCenter

                ' Labors for WorkCenter on current 
                _Labors = (From sc In _context.OrdSections
                          Join rt In _context.SectionsRoutings On sc.OrdSectsId Equals rt.OrdSection.OrdSectsId
                          Join la In _context.LaborVouchers On rt.RoutingId Equals la.SectionsRouting.RoutingId
                        Where sc.OrdSectsId = wfSectionId And rt.RoutingWorkCenter = wgSectionWorkCenter
                        Order By la.LaborVohStartDt Descending
                        Select New TELNOVIO.StCl.scSectionRtLaData With {.OperatorName = CStr(la.LaborVohOperId), _
                                                                       .StartDate = la.LaborVohStartDt, _
                                                                       .EndDate = la.LaborVohEndDt})
                ' The labor query covers only routings at the section's current work center,
                ' newest start first. Its fields are copied only when exactly one voucher exists;
                ' with none or several, OperatorName, StartDate and EndDate keep what the section
                ' query left.
                If _Labors.Count = 1 Then

                    weSectionRouting = _Labors.First

                    _CurrentWorkCenter.OperatorName = weSectionRouting.OperatorName
                    _CurrentWorkCenter.StartDate = weSectionRouting.StartDate
                    _CurrentWorkCenter.EndDate = weSectionRouting.EndDate

                    ' Set Operator Name to Labor Name if OperatorId is valid
                    If _CurrentWorkCenter.OperatorName.Length = 8 Then
                        ' The operator text is converted with CDbl to match the numeric
                        ' AssocEmpId, so the lookup expects a numeric id of eight characters; an
                        ' id of any other length stays as raw operator text.
                        _Associates = (From ac In _context.Associates Where ac.AssocEmpId = CDbl(weSectionRouting.OperatorName) _
                                      Select New TELNOVIO.StCl.scAssociateData With {.AssocFirstName = ac.AssocFirstName, _
                                                                                   .AssocLastName = ac.AssocLastName})

                        ' With exactly one matching associate the operator text becomes first
                        ' name, a space, then last name; with none or several the raw id is left.
                        If _Associates.Count = 1 Then
                            _Associate = New TELNOVIO.StCl.scAssociateData

                            _Associate = _Associates.First

                            _CurrentWorkCenter.OperatorName = _Associate.AssocFirstName & " " & _Associate.AssocLastName

                        End If
                    End If
                End If
            End If
            ' Closes the connection only when the queries succeed; the Finally block disposes the
            ' context on both paths.
            _context.Database.Connection.Close()

        Finally
            If _context IsNot Nothing Then
                ' Disposal runs whether the queries succeed or throw.
                DirectCast(_context, IDisposable).Dispose()
            End If

        End Try

        ' The result holds plain values copied out by the projections, so it stays usable after
        ' the context is disposed.
        Return _CurrentWorkCenter

    End Function

    ''' <summary>
    ''' Decides whether an order line counts as started at a work center by comparing how many
    ''' routing rows exist there with how many have an actual start after the cutoff. With
    ''' AllSectionsStartedWC, 3 rows with 2 started gives False and 3 with 3 gives True; with
    ''' OneSectionStartedWC, 3 rows with 1 started gives True. When no routing exists at the work
    ''' center both rules give False.
    ''' </summary>
    Public Function rtnBreakerOrderReq(ByVal OrderLineId As Integer, ByVal Workcenter As String, _
                                       Optional ByVal StartCond As emBrkOrderCond = emBrkOrderCond.AllSectionsStartedWC) As Boolean

        Dim wkOrderLineId As Integer = OrderLineId
        Dim wkWorkcenter As String = Workcenter
        ' Start dates after this cutoff count as started; dates on or before it count as not
        ' started.
        Dim wkStartCutOffDate As Date = "01/01/2000"
        ' Created outside the Try so the Finally block can dispose it; errors propagate to the
        ' caller.
        Dim _context As New SE0085CTEntities

        Dim _Sections As IQueryable(Of Integer)
        Dim _StartedSections As IQueryable(Of Integer)
        ' Both totals start at zero, which the decision below reads as no matching rows.
        Dim TotSections As Integer
        Dim TotStartedSections As Integer

        Try
            _context.Database.Connection.ConnectionString = _CTConnection ' Use deployment connection string

            ' first find the number of sections for the OrderLine

            _Sections = (From ol In _context.OrderLines Join sc In _context.OrdSections _
                            On ol.OrderLineId Equals sc.OrderLine.OrderLineId _
                        Join rt In _context.SectionsRoutings On sc.OrdSectsId Equals rt.OrdSection.OrdSectsId Where ol.OrderLineId = wkOrderLineId _
                        And rt.RoutingWorkCenter = wkWorkcenter _
                        Select sc.OrdSectsId)

            ' The join yields one row per routing of the order line at this work center, so a
            ' section with two routings there adds two. Count is issued twice when rows exist;
            ' with none, TotSections stays 0.
            If _Sections.Count > 0 Then
                TotSections = _Sections.Count
            End If

            ' second find the number of sections started

            _StartedSections = (From ol In _context.OrderLines Join sc In _context.OrdSections _
           On ol.OrderLineId Equals sc.OrderLine.OrderLineId _
       Join rt In _context.SectionsRoutings On sc.OrdSectsId Equals rt.OrdSection.OrdSectsId Where ol.OrderLineId = wkOrderLineId _
       And rt.RoutingWorkCenter = wkWorkcenter _
       And rt.RoutingActStartDt > wkStartCutOffDate _
       Select sc.OrdSectsId)


            ' Same join plus the start-date filter, so its rows are a subset of the first query's
            ' rows when the data does not change between the two calls.
            If _StartedSections.Count > 0 Then

                TotStartedSections = _StartedSections.Count

            End If


            ' Every branch returns, so the Finally block runs right after the decision and
            ' disposes the context.
            Select Case StartCond

                Case emBrkOrderCond.AllSectionsStartedWC

                    ' TotSections > 0 stops an order line with no routing at this work center from
                    ' passing as 0 = 0.
                    If TotStartedSections = TotSections And TotSections > 0 Then

                        Return True

                    Else

                        Return False

                    End If


                Case emBrkOrderCond.OneSectionStartedWC

                    ' True as soon as one routing row at the work center has an actual start after
                    ' the cutoff.
                    If TotStartedSections > 0 And TotSections > 0 Then

                        Return True

                    Else

                        Return False

                    End If


                ' Any enum value other than the two named ones answers False.
                Case Else

                    Return False


            End Select

        Finally

            If _context IsNot Nothing Then
                DirectCast(_context, IDisposable).Dispose()
            End If

        End Try

    End Function

    ''' <summary>
    ''' Works out the status of WorkCenter for one section on the line stored at construction.
    ''' Routings are placed at the line's ordered work center positions and walked from last to
    ''' first: a started but unfinished routing is in process, an untouched routing right after a
    ''' finished one is queued, and the requested work center is marked required, backlogged or
    ''' complete from its own dates. Later matches overwrite WcCurrent and OdSchedule, so the lowest
    ''' qualifying position sets them.
    ''' </summary>
    Public Function ProdStatus(ByVal SectId As Integer, ByVal WorkCenter As String) As rltBklWIP

        ' True initialises WcCurrent to an empty string, which callers see when no routing
        ' qualifies.
        Dim _ReturnStatus As New rltBklWIP(True)
        ' Sentinel: an actual start or finish on or before this date is treated as not recorded,
        ' and a later one as recorded.
        Dim ActualDate As Date = "01-01-1901"
        Dim StartDate As Date = "01-01-2013"
        Dim EndDate As Date = "01-01-2039"
        Dim _Routings As List(Of TELNOVIO.StCl.scSectionsRoutingInfo)
        Dim _SectionsFiltered As IEnumerable(Of Integer)
        Dim SectionCounter As Integer
        Dim WorkCenterPos As Integer
        Dim Reqsitions As Boolean
        Dim prevSectProd As Integer
        ' Keyed by work center code with Integer positions as values; Add throws on a repeated
        ' key, so each code may appear only once per line table.
        Dim datArray As System.Collections.Hashtable
        Dim StartThresholdDate As Date

        ' Positions count from 1 in line order; after the table SectionCounter holds the starting
        ' point of the backward walk.
        SectionCounter = 1

        datArray = New System.Collections.Hashtable

        ' SWBD gets 19 positions, INSULBUS at 1 through SHIPPING at 19. LVDO gets 15, SUPVREL at 1
        ' through SHIP at 15, and its last increment leaves SectionCounter at 16, a position with
        ' no entry that the walk simply skips.
        Select Case _AssemblyLine.LevelAbbrv

            Case "SWBD"

                datArray.Add("INSULBUS", SectionCounter)
                SectionCounter += 1

                datArray.Add("SPPALLET", SectionCounter)
                SectionCounter += 1

                datArray.Add("FRAMEKIT", SectionCounter)
                SectionCounter += 1

                datArray.Add("FRAMES", SectionCounter)
                SectionCounter += 1

                datArray.Add("TBMOUNT", SectionCounter)
                SectionCounter += 1

                datArray.Add("BNEUTRAL", SectionCounter)
                SectionCounter += 1

                datArray.Add("DEVMOUNT", SectionCounter)
                SectionCounter += 1

                datArray.Add("CMPMOUNT", SectionCounter)
                SectionCounter += 1

                datArray.Add("COVERS", SectionCounter)
                SectionCounter += 1

                datArray.Add("STANDUP", SectionCounter)
                SectionCounter += 1

                datArray.Add("ILTBCONN", SectionCounter)
                SectionCounter += 1

                datArray.Add("STDCONN", SectionCounter)
                SectionCounter += 1

                datArray.Add("WIRING", SectionCounter)
                SectionCounter += 1

                datArray.Add("INSPTEST", SectionCounter)
                SectionCounter += 1

                datArray.Add("FINALPRP", SectionCounter)
                SectionCounter += 1

                datArray.Add("SHIPWITH", SectionCounter)
                SectionCounter += 1

                datArray.Add("CLOSEUP", SectionCounter)
                SectionCounter += 1

                datArray.Add("FPY", SectionCounter)
                SectionCounter += 1

                datArray.Add("SHIPPING", SectionCounter)

                ' Adding zero keeps SectionCounter equal to SHIPPING's position, 19.
                SectionCounter += 0

            Case "LVDO"
                datArray.Add("SUPVREL", SectionCounter)
                SectionCounter += 1

                datArray.Add("PNLWIRE", SectionCounter)
                SectionCounter += 1


                datArray.Add("NTSUBASY", SectionCounter)
                SectionCounter += 1

                datArray.Add("STRUCT1", SectionCounter)
                SectionCounter += 1

                datArray.Add("RISER", SectionCounter)
                SectionCounter += 1

                datArray.Add("STRUCT2", SectionCounter)
                SectionCounter += 1

                datArray.Add("HORIZON", SectionCounter)
                SectionCounter += 1

                datArray.Add("VERTICAL", SectionCounter)
                SectionCounter += 1

                datArray.Add("ROOFSTAN", SectionCounter)
                SectionCounter += 1

                datArray.Add("BOLTDOWN", SectionCounter)
                SectionCounter += 1

                datArray.Add("CBLUGDR", SectionCounter)
                SectionCounter += 1

                datArray.Add("STRUWIRE", SectionCounter)
                SectionCounter += 1

                datArray.Add("METESTSW", SectionCounter)
                SectionCounter += 1

                datArray.Add("ELTESTLB", SectionCounter)
                SectionCounter += 1

                datArray.Add("SHIP", SectionCounter)
                SectionCounter += 1
            ' Any other line returns the initial status, with every flag False and WcCurrent
            ' empty, before any routing is read.
            Case Else
                Return _ReturnStatus

        End Select


        _Routings = New List(Of TELNOVIO.StCl.scSectionsRoutingInfo)

        ' List order matters: when two routings share a work center code, only the first one seen
        ' is placed at its position.
        _Routings = Me.rtnRoutingWorkCenters(SectId)


        Reqsitions = False

        '- 15 days to be too old
        StartThresholdDate = Date.Now.AddDays(-15)

        ' Keeps routings whose actual start or finish falls in the last 15 days; with today as day
        ' 100, a routing started on day 90 qualifies, while one started on day 70 and finished on
        ' day 80 does not.
        _SectionsFiltered = (From rt In _Routings Where rt.RoutingActStartDt > StartThresholdDate _
        Or rt.RoutingActFinishDt > StartThresholdDate _
        Select rt.RoutingId)


        If _SectionsFiltered IsNot Nothing Then

            ' With no recent activity the method returns Nothing, which for this structure is its
            ' default value: every flag False, WcCurrent Nothing and OdSchedule zero. Past this
            ' point Reqsitions is True, so the Reqsitions tests further down always hold.
            If _SectionsFiltered.Count > 0 Then

                Reqsitions = True

            Else

                Return Nothing


            End If

        End If

        prevSectProd = 0

        ' Position to routing table; only the first routing per position is kept.
        Dim _HashCurrentPos As New Hashtable

        If _Routings IsNot Nothing Then


            For Each currentRouting As TELNOVIO.StCl.scSectionsRoutingInfo In _Routings

                ' Routing codes are looked up exactly as stored, without trimming, so a padded
                ' code gets no position and is ignored by the walk.
                If datArray.ContainsKey(currentRouting.RoutingWorkCenter) Then


                    ' get integer of RoutingWorkCenter
                    WorkCenterPos = CInt(datArray.Item(currentRouting.RoutingWorkCenter))

                    ' if current Integer of WorkCenter not currently in Hashtable
                    If Not _HashCurrentPos.ContainsKey(WorkCenterPos) Then

                        'then add to Hashtable the record entry and section number (used as  a key)
                        _HashCurrentPos.Add(WorkCenterPos, currentRouting)

                    End If

                End If

            Next


            ' Walks from the last position to the first, so when several positions qualify the
            ' earliest one in line order is written last. Example: in-process routings at
            ' positions 12 and 7 leave WcCurrent on the position 7 code and OdSchedule on its
            ' scheduled finish.
            For CurrentPos As Integer = SectionCounter To 1 Step -1

                If _HashCurrentPos.ContainsKey(CurrentPos) Then

                    Dim currentRout As New TELNOVIO.StCl.scSectionsRoutingInfo

                    currentRout = CType(_HashCurrentPos.Item(CurrentPos), TELNOVIO.StCl.scSectionsRoutingInfo)

                    ' Trimmed comparison: the requested work center counts as required only when
                    ' its routing sits at a mapped position.
                    If currentRout.RoutingWorkCenter.Trim = WorkCenter.Trim Then

                        _ReturnStatus.IsWcRequired = True

                    End If

                    ' Not binds tighter than And, so this reads: actual start recorded, actual
                    ' finish not recorded, and recent activity. That is the in-process case, and
                    ' OdSchedule gets the time left to the scheduled finish.
                    If Not currentRout.RoutingActStartDt <= ActualDate _
                    And currentRout.RoutingActFinishDt <= ActualDate _
                    And Reqsitions Then

                        If currentRout.RoutingWorkCenter.Trim = WorkCenter.Trim Then

                            _ReturnStatus.IsWcWIPip = True
                            _ReturnStatus.IsWcComplete = False

                        End If

                        ' Set for any in-process routing, not only the requested one, so WcCurrent
                        ' can name a different work center than WorkCenter.
                        _ReturnStatus.WcCurrent = currentRout.RoutingWorkCenter
                        _ReturnStatus.CalProgress(currentRout.RoutingSchFinishDt)

                    Else

                        ' Neither start nor finish recorded: the routing is untouched and may be
                        ' next in the queue.
                        If currentRout.RoutingActStartDt <= ActualDate _
                        And currentRout.RoutingActFinishDt <= ActualDate _
                        And Reqsitions Then

                            Dim NexttRout As New TELNOVIO.StCl.scSectionsRoutingInfo

                            ' Looks back only to the nearest earlier position that holds a
                            ' routing; Exit For stops there whether or not it has finished.
                            ' Example: position 4 finished, 5 empty, 6 untouched makes 6 queued,
                            ' while an unfinished routing at 5 would end the search with nothing
                            ' set.
                            For prevSectProd = CurrentPos - 1 To 1 Step -1

                                If _HashCurrentPos.ContainsKey(prevSectProd) Then

                                    NexttRout = CType(_HashCurrentPos.Item(prevSectProd), TELNOVIO.StCl.scSectionsRoutingInfo)

                                    ' Reqsitions is True by now, so only the neighbour's recorded
                                    ' finish decides.
                                    If NexttRout.RoutingActFinishDt > ActualDate And Reqsitions Then

                                        If currentRout.RoutingWorkCenter.Trim = WorkCenter.Trim Then

                                            _ReturnStatus.IsWcWIPq = True
                                            _ReturnStatus.IsWcComplete = False

                                        End If

                                        _ReturnStatus.WcCurrent = currentRout.RoutingWorkCenter
                                        ' Measured to the scheduled start, so a negative value
                                        ' means the queued routing is past its planned start.
                                        _ReturnStatus.CalProgress(currentRout.RoutingSchStartDt)

                                    End If

                                    Exit For

                                End If

                            Next

                        End If

                    End If


                    ' Backlog holds for the requested work center whenever its finish is not
                    ' recorded, so it can be set together with IsWcWIPip or IsWcWIPq.
                    If currentRout.RoutingWorkCenter.Trim = WorkCenter.Trim Then

                        If currentRout.RoutingActFinishDt <= ActualDate And Reqsitions Then

                            _ReturnStatus.IsWcBacklog = True

                        End If

                    End If

                    ' Complete needs both dates recorded; here only WorkCenter is trimmed, and the
                    ' routing's code is compared as stored.
                    If currentRout.RoutingActStartDt > ActualDate _
                    And currentRout.RoutingActFinishDt > ActualDate _
                    And WorkCenter.Trim = currentRout.RoutingWorkCenter Then

                        _ReturnStatus.IsWcComplete = True

                    End If

                End If

            Next

        End If

        ' Any flag not reached above stays False from the constructor.
        Return _ReturnStatus

    End Function

    ''' <summary>
    ''' Reports status for the span from WorkCenterStart to WorkCenterEnd for one section, on the
    ''' line named by AssemblyLine rather than the stored one. The start and end routings decide the
    ''' backlog, complete and in-process flags, and the backward walk then fills WcCurrent and can
    ''' mark the start work center as queued. There is no 15-day activity filter here, unlike
    ''' ProdStatus.
    ''' </summary>
    Public Function rtnODVProdStatus(ByVal AssemblyLine As String, ByVal SectId As Integer, ByVal WorkCenterStart As String, ByVal WorkCenterEnd As String) As rltBklWIP

        Dim _ReturnStatus As New rltBklWIP(True)
        ' Same sentinel as in ProdStatus: dates on or before it count as not recorded.
        Dim ActualDate As Date = "01-01-1901"
        Dim StartDate As Date = "01-01-2013"
        Dim EndDate As Date = "01-01-2039"
        Dim _Routings As List(Of TELNOVIO.StCl.scSectionsRoutingInfo)
        Dim _RoutingStart As TELNOVIO.StCl.scSectionsRoutingInfo
        Dim _RoutingEnd As TELNOVIO.StCl.scSectionsRoutingInfo
        Dim SectionCounter As Integer
        Dim WorkCenterPos As Integer
        Dim PrevSectProd As Integer
        Dim datArray As Hashtable


        SectionCounter = 1

        datArray = New Hashtable

        ' SWBD maps 21 codes, SPWIRKIT at 1 through SHIPPING at 21; LVDO maps 18, PNLWKIT at 1
        ' through SHIP at 18, with SHIPWKIT at 17. Any other line leaves the table empty, so no
        ' routing gets a position.
        Select Case AssemblyLine

            Case "SWBD"

                datArray.Add("SPWIRKIT", SectionCounter)
                SectionCounter += 1

                datArray.Add("SPREWIRE", SectionCounter)
                SectionCounter += 1

                datArray.Add("INSULBUS", SectionCounter)
                SectionCounter += 1

                datArray.Add("SPPALLET", SectionCounter)
                SectionCounter += 1

                datArray.Add("FRAMEKIT", SectionCounter)
                SectionCounter += 1

                datArray.Add("FRAMES", SectionCounter)
                SectionCounter += 1

                datArray.Add("TBMOUNT", SectionCounter)
                SectionCounter += 1

                datArray.Add("BNEUTRAL", SectionCounter)
                SectionCounter += 1

                datArray.Add("DEVMOUNT", SectionCounter)
                SectionCounter += 1

                datArray.Add("CMPMOUNT", SectionCounter)
                SectionCounter += 1

                datArray.Add("COVERS", SectionCounter)
                SectionCounter += 1

                datArray.Add("STANDUP", SectionCounter)
                SectionCounter += 1

                datArray.Add("ILTBCONN", SectionCounter)
                SectionCounter += 1

                datArray.Add("STDCONN", SectionCounter)
                SectionCounter += 1

                datArray.Add("WIRING", SectionCounter)
                SectionCounter += 1

                datArray.Add("INSPTEST", SectionCounter)
                SectionCounter += 1

                datArray.Add("FINALPRP", SectionCounter)
                SectionCounter += 1

                datArray.Add("SHIPWITH", SectionCounter)
                SectionCounter += 1

                datArray.Add("CLOSEUP", SectionCounter)
                SectionCounter += 1

                datArray.Add("FPY", SectionCounter)
                SectionCounter += 1

                datArray.Add("SHIPPING", SectionCounter)
                SectionCounter += 0

            Case "LVDO"

                datArray.Add("PNLWKIT", SectionCounter)
                SectionCounter += 1

                datArray.Add("PNLWIRE", SectionCounter)
                SectionCounter += 1

                datArray.Add("STRUCT1", SectionCounter)
                SectionCounter += 1

                datArray.Add("RISER", SectionCounter)
                SectionCounter += 1

                datArray.Add("STRUCT2", SectionCounter)
                SectionCounter += 1

                datArray.Add("HORIZON", SectionCounter)
                SectionCounter += 1

                datArray.Add("VERTICAL", SectionCounter)
                SectionCounter += 1

                datArray.Add("ROOFSTAN", SectionCounter)
                SectionCounter += 1

                datArray.Add("BOLTDOWN", SectionCounter)
                SectionCounter += 1

                datArray.Add("PANINSTL", SectionCounter)
                SectionCounter += 1

                datArray.Add("CBLUGDR", SectionCounter)
                SectionCounter += 1

                datArray.Add("STRUWIRE", SectionCounter)
                SectionCounter += 1

                datArray.Add("METESTSW", SectionCounter)
                SectionCounter += 1

                datArray.Add("ELTESTLB", SectionCounter)
                SectionCounter += 1

                datArray.Add("PACKOUT", SectionCounter)
                SectionCounter += 1

                datArray.Add("NEMA3R", SectionCounter)
                SectionCounter += 1

                datArray.Add("SHIPWKIT", SectionCounter)
                SectionCounter += 1

                datArray.Add("SHIP", SectionCounter)
                SectionCounter += 0

        End Select


        _Routings = New List(Of TELNOVIO.StCl.scSectionsRoutingInfo)

        ' When two routings share a code, the one earlier in this list is the one placed.
        _Routings = Me.rtnRoutingWorkCenters(SectId)


        PrevSectProd = 0

        Dim _HashCurrentPos As New Hashtable


        If _Routings IsNot Nothing Then

            For Each currentRouting As TELNOVIO.StCl.scSectionsRoutingInfo In _Routings

                If datArray.ContainsKey(currentRouting.RoutingWorkCenter) Then


                    ' get integer of RoutingWorkCenter
                    WorkCenterPos = CInt(datArray.Item(currentRouting.RoutingWorkCenter))

                    ' if current Integer of WorkCenter not currently in Hashtable
                    If Not _HashCurrentPos.ContainsKey(WorkCenterPos) Then

                        'then add to Hashtable the record entry and section number (used as  a key)
                        _HashCurrentPos.Add(WorkCenterPos, currentRouting)

                    End If

                End If

                ' Required when any routing, placed or not, carries the start or end code; the
                ' routing's own code is compared untrimmed.
                If currentRouting.RoutingWorkCenter = WorkCenterStart.Trim _
                    Or currentRouting.RoutingWorkCenter = WorkCenterEnd.Trim Then

                    _ReturnStatus.IsWcRequired = True

                End If

            Next

            ' If no work centers required in filters then return _ReturnStatus
            If Not _ReturnStatus.IsWcRequired Then

                Return _ReturnStatus

            End If

            _RoutingStart = New TELNOVIO.StCl.scSectionsRoutingInfo
            ' When only one end has a routing at a mapped position on this line, both lookups use
            ' that end. When neither has one, or the line is not recognised, the status is
            ' returned with only IsWcRequired set.
            Dim HasStart As Boolean = datArray.ContainsKey(WorkCenterStart.Trim) AndAlso _HashCurrentPos.ContainsKey(datArray.Item(WorkCenterStart.Trim))
            ' Both checks pass the boxed Integer from datArray to _HashCurrentPos, which matches
            ' the Integer keys stored earlier because Hashtable compares keys by value.
            Dim HasEnd As Boolean = datArray.ContainsKey(WorkCenterEnd.Trim) AndAlso _HashCurrentPos.ContainsKey(datArray.Item(WorkCenterEnd.Trim))
            If Not HasStart And Not HasEnd Then
                Return _ReturnStatus
            End If
            ' Takes the start code when it has a placed routing and otherwise the end code; the
            ' end lookup below does the reverse, so with only one end placed both variables hold
            ' the same routing.
            _RoutingStart = CType(_HashCurrentPos.Item(datArray.Item(If(HasStart, WorkCenterStart, WorkCenterEnd).Trim)), TELNOVIO.StCl.scSectionsRoutingInfo)

            _RoutingEnd = New TELNOVIO.StCl.scSectionsRoutingInfo
            _RoutingEnd = CType(_HashCurrentPos.Item(datArray.Item(If(HasEnd, WorkCenterEnd, WorkCenterStart).Trim)), TELNOVIO.StCl.scSectionsRoutingInfo)

            ' Backlog when either end lacks a recorded finish; IsWcRequired is already True at
            ' this point.
            If (_RoutingStart.RoutingActFinishDt <= ActualDate Or _RoutingEnd.RoutingActFinishDt <= ActualDate) _
                And _ReturnStatus.IsWcRequired Then

                _ReturnStatus.IsWcBacklog = True

            End If

            ' Complete only when both ends have recorded start and finish. OdSchedule is then the
            ' end routing's scheduled finish minus its actual finish, so scheduled day 20 and
            ' actual day 18 give +2 days.
            If _RoutingStart.RoutingActStartDt > ActualDate _
             And _RoutingStart.RoutingActFinishDt > ActualDate _
             And _RoutingEnd.RoutingActStartDt > ActualDate _
             And _RoutingEnd.RoutingActFinishDt > ActualDate Then

                _ReturnStatus.IsWcComplete = True
                _ReturnStatus.IsWcWIPq = False
                _ReturnStatus.IsWcWIPip = False

                _ReturnStatus.CalProgressComplete(_RoutingEnd.RoutingSchFinishDt, _RoutingEnd.RoutingActFinishDt)

            End If

            ' In process when the start routing has begun and either end is unfinished; this
            ' cannot coincide with Complete, which needs both finishes recorded.
            If _RoutingStart.RoutingActStartDt > ActualDate _
             And (_RoutingStart.RoutingActFinishDt <= ActualDate Or _RoutingEnd.RoutingActFinishDt <= ActualDate) Then

                _ReturnStatus.IsWcWIPip = True
                _ReturnStatus.IsWcWIPq = False

                ' Positive while the end routing's scheduled finish is still ahead of the clock.
                _ReturnStatus.CalProgress(_RoutingEnd.RoutingSchFinishDt)


            End If

            Dim currentRout As TELNOVIO.StCl.scSectionsRoutingInfo
            Dim NexttRout As TELNOVIO.StCl.scSectionsRoutingInfo

            ' Each write to WcCurrent in this walk replaces the previous one, so the lowest
            ' qualifying position gives the final value.
            For CurrentPos As Integer = SectionCounter To 1 Step -1

                If _HashCurrentPos.ContainsKey(CurrentPos) Then

                    currentRout = New TELNOVIO.StCl.scSectionsRoutingInfo

                    currentRout = CType(_HashCurrentPos.Item(CurrentPos), TELNOVIO.StCl.scSectionsRoutingInfo)

                    ' Started but unfinished: WcCurrent follows this routing, and no flag is
                    ' changed.
                    If currentRout.RoutingActStartDt > ActualDate _
                     And currentRout.RoutingActFinishDt <= ActualDate Then

                        _ReturnStatus.WcCurrent = currentRout.RoutingWorkCenter


                    End If

                    ' Untouched routing: if its nearest earlier placed routing has finished, it is
                    ' next in queue, but the queue flag, WcCurrent and OdSchedule are set only
                    ' when it is the start work center and nothing is already in process.
                    If currentRout.RoutingActStartDt <= ActualDate And currentRout.RoutingActFinishDt <= ActualDate Then

                        NexttRout = New TELNOVIO.StCl.scSectionsRoutingInfo

                        For PrevSectProd = CurrentPos - 1 To 1 Step -1

                            If _HashCurrentPos.ContainsKey(PrevSectProd) Then

                                NexttRout = CType(_HashCurrentPos.Item(PrevSectProd), TELNOVIO.StCl.scSectionsRoutingInfo)

                                If NexttRout.RoutingActFinishDt > ActualDate Then

                                    If currentRout.RoutingWorkCenter.Trim = WorkCenterStart.Trim _
                                        And Not _ReturnStatus.IsWcWIPip Then

                                        _ReturnStatus.IsWcWIPq = True
                                        _ReturnStatus.WcCurrent = currentRout.RoutingWorkCenter

                                        _ReturnStatus.CalProgress(currentRout.RoutingSchStartDt)

                                    End If

                                End If

                                ' Stops at the nearest earlier placed routing whether or not it
                                ' finished.
                                Exit For

                            End If

                        Next

                    End If


                End If


            Next

        End If

        Return _ReturnStatus

    End Function

    ''' <summary>
    ''' Same start-to-end status calculation as rtnODVProdStatus, including the fallback when only
    ''' one end is placed and the early return when neither is; only the LVDO table differs.
    ''' </summary>
    Public Function rtnDashProdStatus(ByVal AssemblyLine As String, ByVal SectId As Integer, ByVal WorkCenterStart As String, ByVal WorkCenterEnd As String) As rltBklWIP

        Dim _ReturnStatus As New rltBklWIP(True)
        Dim ActualDate As Date = "01-01-1901"
        Dim StartDate As Date = "01-01-2013"
        Dim EndDate As Date = "01-01-2039"

        Dim _RoutingStart As TELNOVIO.StCl.scSectionsRoutingInfo
        Dim _RoutingEnd As TELNOVIO.StCl.scSectionsRoutingInfo
        Dim SectionCounter As Integer
        Dim WorkCenterPos As Integer
        Dim PrevSectProd As Integer
        Dim datArray As Hashtable

        SectionCounter = 1
        datArray = New Hashtable

        ' SWBD: 21 positions as in rtnODVProdStatus. LVDO: 17 positions, PNLWKIT at 1 through SHIP
        ' at 17, without SHIPWKIT. Other lines leave the table empty.
        Select Case AssemblyLine

            Case "SWBD"

                datArray.Add("SPWIRKIT", SectionCounter)
                SectionCounter += 1

                datArray.Add("SPREWIRE", SectionCounter)
                SectionCounter += 1

                datArray.Add("INSULBUS", SectionCounter)
                SectionCounter += 1

                datArray.Add("SPPALLET", SectionCounter)
                SectionCounter += 1

                datArray.Add("FRAMEKIT", SectionCounter)
                SectionCounter += 1

                datArray.Add("FRAMES", SectionCounter)
                SectionCounter += 1

                datArray.Add("TBMOUNT", SectionCounter)
                SectionCounter += 1

                datArray.Add("BNEUTRAL", SectionCounter)
                SectionCounter += 1

                datArray.Add("DEVMOUNT", SectionCounter)
                SectionCounter += 1

                datArray.Add("CMPMOUNT", SectionCounter)
                SectionCounter += 1

                datArray.Add("COVERS", SectionCounter)
                SectionCounter += 1

                datArray.Add("STANDUP", SectionCounter)
                SectionCounter += 1

                datArray.Add("ILTBCONN", SectionCounter)
                SectionCounter += 1

                datArray.Add("STDCONN", SectionCounter)
                SectionCounter += 1

                datArray.Add("WIRING", SectionCounter)
                SectionCounter += 1

                datArray.Add("INSPTEST", SectionCounter)
                SectionCounter += 1

                datArray.Add("FINALPRP", SectionCounter)
                SectionCounter += 1

                datArray.Add("SHIPWITH", SectionCounter)
                SectionCounter += 1

                datArray.Add("CLOSEUP", SectionCounter)
                SectionCounter += 1

                datArray.Add("FPY", SectionCounter)
                SectionCounter += 1

                datArray.Add("SHIPPING", SectionCounter)
                SectionCounter += 0

            Case "LVDO"

                datArray.Add("PNLWKIT", SectionCounter)
                SectionCounter += 1

                datArray.Add("PNLWIRE", SectionCounter)
                SectionCounter += 1

                datArray.Add("STRUCT1", SectionCounter)
                SectionCounter += 1

                datArray.Add("RISER", SectionCounter)
                SectionCounter += 1

                datArray.Add("STRUCT2", SectionCounter)
                SectionCounter += 1

                datArray.Add("HORIZON", SectionCounter)
                SectionCounter += 1

                datArray.Add("VERTICAL", SectionCounter)
                SectionCounter += 1

                datArray.Add("ROOFSTAN", SectionCounter)
                SectionCounter += 1

                datArray.Add("BOLTDOWN", SectionCounter)
                SectionCounter += 1

                datArray.Add("PANINSTL", SectionCounter)
                SectionCounter += 1

                datArray.Add("CBLUGDR", SectionCounter)
                SectionCounter += 1

                datArray.Add("STRUWIRE", SectionCounter)
                SectionCounter += 1

                datArray.Add("METESTSW", SectionCounter)
                SectionCounter += 1

                datArray.Add("ELTESTLB", SectionCounter)
                SectionCounter += 1

                datArray.Add("PACKOUT", SectionCounter)
                SectionCounter += 1

                datArray.Add("NEMA3R", SectionCounter)
                SectionCounter += 1

                datArray.Add("SHIP", SectionCounter)
                SectionCounter += 0

        End Select


        Dim _itemList As New List(Of TELNOVIO.StCl.scSectionsRoutingInfo)

        ' The first routing per code in this list is the one placed.
        _itemList = Me.rtnRoutingWorkCenters(SectId)

        PrevSectProd = 0

        Dim _HashCurrentPos As New Hashtable

        If _itemList IsNot Nothing Then

            For Each currentRouting As TELNOVIO.StCl.scSectionsRoutingInfo In _itemList

                If datArray.ContainsKey(currentRouting.RoutingWorkCenter) Then


                    ' get integer of RoutingWorkCenter
                    WorkCenterPos = CInt(datArray.Item(currentRouting.RoutingWorkCenter))

                    ' if current Integer of WorkCenter not currently in Hashtable
                    If Not _HashCurrentPos.ContainsKey(WorkCenterPos) Then

                        'then add to Hashtable the record entry and section number (used as  a key)
                        _HashCurrentPos.Add(WorkCenterPos, currentRouting)

                    End If

                End If

                ' The routing's own code is compared untrimmed against the trimmed start and end
                ' codes.
                If currentRouting.RoutingWorkCenter = WorkCenterStart.Trim _
                  Or currentRouting.RoutingWorkCenter = WorkCenterEnd.Trim Then

                    _ReturnStatus.IsWcRequired = True

                End If

            Next

            ' If no work centers required in filters then return _ReturnStatus
            If Not _ReturnStatus.IsWcRequired Then

                Return _ReturnStatus

            End If

            _RoutingStart = New TELNOVIO.StCl.scSectionsRoutingInfo
            ' A missing end borrows the other end's routing; with neither placed the status
            ' returns with only IsWcRequired set.
            Dim HasStart As Boolean = datArray.ContainsKey(WorkCenterStart.Trim) AndAlso _HashCurrentPos.ContainsKey(datArray.Item(WorkCenterStart.Trim))
            Dim HasEnd As Boolean = datArray.ContainsKey(WorkCenterEnd.Trim) AndAlso _HashCurrentPos.ContainsKey(datArray.Item(WorkCenterEnd.Trim))
            If Not HasStart And Not HasEnd Then
                Return _ReturnStatus
            End If
            _RoutingStart = CType(_HashCurrentPos.Item(datArray.Item(If(HasStart, WorkCenterStart, WorkCenterEnd).Trim)), TELNOVIO.StCl.scSectionsRoutingInfo)

            _RoutingEnd = New TELNOVIO.StCl.scSectionsRoutingInfo
            _RoutingEnd = CType(_HashCurrentPos.Item(datArray.Item(If(HasEnd, WorkCenterEnd, WorkCenterStart).Trim)), TELNOVIO.StCl.scSectionsRoutingInfo)

            ' Either end unfinished means backlog.
            If (_RoutingStart.RoutingActFinishDt <= ActualDate Or _RoutingEnd.RoutingActFinishDt <= ActualDate) _
                And _ReturnStatus.IsWcRequired Then

                _ReturnStatus.IsWcBacklog = True

            End If

            ' Both ends fully dated: complete, with OdSchedule equal to the end's scheduled finish
            ' minus its actual finish.
            If _RoutingStart.RoutingActStartDt > ActualDate _
              And _RoutingStart.RoutingActFinishDt > ActualDate _
              And _RoutingEnd.RoutingActStartDt > ActualDate _
              And _RoutingEnd.RoutingActFinishDt > ActualDate Then

                _ReturnStatus.IsWcComplete = True
                _ReturnStatus.IsWcWIPq = False
                _ReturnStatus.IsWcWIPip = False

                _ReturnStatus.CalProgressComplete(_RoutingEnd.RoutingSchFinishDt, _RoutingEnd.RoutingActFinishDt)


            End If

            ' Start begun and an end unfinished: in process, timed to the end's scheduled finish.
            If _RoutingStart.RoutingActStartDt > ActualDate _
             And (_RoutingStart.RoutingActFinishDt <= ActualDate Or _RoutingEnd.RoutingActFinishDt <= ActualDate) Then

                _ReturnStatus.IsWcWIPip = True
                _ReturnStatus.IsWcWIPq = False

                _ReturnStatus.CalProgress(_RoutingEnd.RoutingSchFinishDt)


            End If

            Dim currentRout As TELNOVIO.StCl.scSectionsRoutingInfo
            Dim NexttRout As TELNOVIO.StCl.scSectionsRoutingInfo

            ' Later writes replace earlier ones, so the lowest qualifying position decides
            ' WcCurrent.
            For CurrentPos As Integer = SectionCounter To 1 Step -1

                If _HashCurrentPos.ContainsKey(CurrentPos) Then

                    currentRout = New TELNOVIO.StCl.scSectionsRoutingInfo

                    currentRout = CType(_HashCurrentPos.Item(CurrentPos), TELNOVIO.StCl.scSectionsRoutingInfo)

                    If currentRout.RoutingActStartDt > ActualDate _
                     And currentRout.RoutingActFinishDt <= ActualDate Then

                        _ReturnStatus.WcCurrent = currentRout.RoutingWorkCenter


                    End If

                    If currentRout.RoutingActStartDt <= ActualDate And currentRout.RoutingActFinishDt <= ActualDate Then

                        NexttRout = New TELNOVIO.StCl.scSectionsRoutingInfo

                        For PrevSectProd = CurrentPos - 1 To 1 Step -1

                            If _HashCurrentPos.ContainsKey(PrevSectProd) Then

                                NexttRout = CType(_HashCurrentPos.Item(PrevSectProd), TELNOVIO.StCl.scSectionsRoutingInfo)

                                If NexttRout.RoutingActFinishDt > ActualDate Then

                                    If currentRout.RoutingWorkCenter.Trim = WorkCenterStart.Trim _
                                        And Not _ReturnStatus.IsWcWIPip Then

                                        _ReturnStatus.IsWcWIPq = True
                                        _ReturnStatus.WcCurrent = currentRout.RoutingWorkCenter

                                        _ReturnStatus.CalProgress(currentRout.RoutingSchStartDt)


                                    End If

                                End If

                                ' Stops at the nearest earlier placed routing whether or not it
                                ' finished.
                                Exit For

                            End If

                        Next

                    End If


                End If


            Next

        End If


        Return _ReturnStatus

    End Function

    ''' <summary>
    ''' Returns the work center code where one section currently stands on the named line, or an
    ''' empty string when none qualifies. Walking from the last position down, the first
    ''' started-but-unfinished routing met is returned, so the highest in-process position wins,
    ''' unlike ProdStatus. An untouched routing whose nearest earlier placed routing has finished is
    ''' also returned at once.
    ''' </summary>
    Public Function rtnCurrentWC(ByVal AssemblyLine As String, ByVal SectId As Integer) As String

        Dim ActualDate As Date = "01-01-1901"
        Dim StartDate As Date = "01-01-2013"
        Dim EndDate As Date = "01-01-2039"
        Dim SectionCounter As Integer
        Dim WorkCenterPos As Integer
        Dim PrevSectProd As Integer
        Dim datArray As Hashtable
        Dim _CurrentWorkCenter As String = ""

        SectionCounter = 1

        datArray = New Hashtable

        ' SWBD: 21 positions ending with SHIPPING; LVDO: 17 ending with SHIP. Any other value maps
        ' nothing, so the method returns an empty string.
        Select Case AssemblyLine

            Case "SWBD"

                datArray.Add("SPWIRKIT", SectionCounter)
                SectionCounter += 1

                datArray.Add("SPREWIRE", SectionCounter)
                SectionCounter += 1

                datArray.Add("INSULBUS", SectionCounter)
                SectionCounter += 1

                datArray.Add("SPPALLET", SectionCounter)
                SectionCounter += 1

                datArray.Add("FRAMEKIT", SectionCounter)
                SectionCounter += 1

                datArray.Add("FRAMES", SectionCounter)
                SectionCounter += 1

                datArray.Add("TBMOUNT", SectionCounter)
                SectionCounter += 1

                datArray.Add("BNEUTRAL", SectionCounter)
                SectionCounter += 1

                datArray.Add("DEVMOUNT", SectionCounter)
                SectionCounter += 1

                datArray.Add("CMPMOUNT", SectionCounter)
                SectionCounter += 1

                datArray.Add("COVERS", SectionCounter)
                SectionCounter += 1

                datArray.Add("STANDUP", SectionCounter)
                SectionCounter += 1

                datArray.Add("ILTBCONN", SectionCounter)
                SectionCounter += 1

                datArray.Add("STDCONN", SectionCounter)
                SectionCounter += 1

                datArray.Add("WIRING", SectionCounter)
                SectionCounter += 1

                datArray.Add("INSPTEST", SectionCounter)
                SectionCounter += 1

                datArray.Add("FINALPRP", SectionCounter)
                SectionCounter += 1

                datArray.Add("SHIPWITH", SectionCounter)
                SectionCounter += 1

                datArray.Add("CLOSEUP", SectionCounter)
                SectionCounter += 1

                datArray.Add("FPY", SectionCounter)
                SectionCounter += 1

                datArray.Add("SHIPPING", SectionCounter)
                SectionCounter += 0

            Case "LVDO"

                datArray.Add("PNLWKIT", SectionCounter)
                SectionCounter += 1

                datArray.Add("PNLWIRE", SectionCounter)
                SectionCounter += 1

                datArray.Add("STRUCT1", SectionCounter)
                SectionCounter += 1

                datArray.Add("RISER", SectionCounter)
                SectionCounter += 1

                datArray.Add("STRUCT2", SectionCounter)
                SectionCounter += 1

                datArray.Add("HORIZON", SectionCounter)
                SectionCounter += 1

                datArray.Add("VERTICAL", SectionCounter)
                SectionCounter += 1

                datArray.Add("ROOFSTAN", SectionCounter)
                SectionCounter += 1

                datArray.Add("BOLTDOWN", SectionCounter)
                SectionCounter += 1

                datArray.Add("PANINSTL", SectionCounter)
                SectionCounter += 1

                datArray.Add("CBLUGDR", SectionCounter)
                SectionCounter += 1

                datArray.Add("STRUWIRE", SectionCounter)
                SectionCounter += 1

                datArray.Add("METESTSW", SectionCounter)
                SectionCounter += 1

                datArray.Add("ELTESTLB", SectionCounter)
                SectionCounter += 1

                datArray.Add("PACKOUT", SectionCounter)
                SectionCounter += 1

                datArray.Add("NEMA3R", SectionCounter)
                SectionCounter += 1

                datArray.Add("SHIP", SectionCounter)
                SectionCounter += 0

        End Select


        Dim _itemList As New List(Of TELNOVIO.StCl.scSectionsRoutingInfo)

        ' Unlike the status methods, this call passes AssemblyLine as well as SectId.
        _itemList = Me.rtnRoutingWorkCenters(SectId, AssemblyLine)

        PrevSectProd = 0

        Dim _HashCurrentPos As New Hashtable

        If _itemList IsNot Nothing Then

            For Each currentRouting As TELNOVIO.StCl.scSectionsRoutingInfo In _itemList

                If datArray.ContainsKey(currentRouting.RoutingWorkCenter) Then


                    ' get integer of RoutingWorkCenter
                    WorkCenterPos = CInt(datArray.Item(currentRouting.RoutingWorkCenter))

                    ' if current Integer of WorkCenter not currently in Hashtable
                    If Not _HashCurrentPos.ContainsKey(WorkCenterPos) Then

                        'then add to Hashtable the record entry and section number (used as  a key)
                        _HashCurrentPos.Add(WorkCenterPos, currentRouting)

                    End If

                End If

            Next

            Dim currentRout As TELNOVIO.StCl.scSectionsRoutingInfo
            Dim NexttRout As TELNOVIO.StCl.scSectionsRoutingInfo

            ' Example: finished at 3, untouched at 4 and 5. At 5 the nearest earlier placed
            ' routing, 4, is unfinished, so the inner search stops; at 4 the nearest earlier, 3,
            ' has finished, so position 4's code is returned.
            For CurrentPos As Integer = SectionCounter To 1 Step -1

                If _HashCurrentPos.ContainsKey(CurrentPos) Then

                    currentRout = New TELNOVIO.StCl.scSectionsRoutingInfo

                    currentRout = CType(_HashCurrentPos.Item(CurrentPos), TELNOVIO.StCl.scSectionsRoutingInfo)

                    If currentRout.RoutingActStartDt > ActualDate _
                     And currentRout.RoutingActFinishDt <= ActualDate Then

                        _CurrentWorkCenter = currentRout.RoutingWorkCenter
                        ' Leaves the position walk; the code is returned after the loop.
                        Exit For

                    End If

                    If currentRout.RoutingActStartDt <= ActualDate And currentRout.RoutingActFinishDt <= ActualDate Then

                        NexttRout = New TELNOVIO.StCl.scSectionsRoutingInfo

                        For PrevSectProd = CurrentPos - 1 To 1 Step -1

                            If _HashCurrentPos.ContainsKey(PrevSectProd) Then

                                NexttRout = CType(_HashCurrentPos.Item(PrevSectProd), TELNOVIO.StCl.scSectionsRoutingInfo)

                                If NexttRout.RoutingActFinishDt > ActualDate Then

                                    _CurrentWorkCenter = currentRout.RoutingWorkCenter
                                    Return _CurrentWorkCenter

                                End If

                                ' Only the nearest earlier placed routing is checked.
                                Exit For

                            End If

                        Next

                    End If

                End If

            Next

        End If

        ' Empty when no routing is in process or queued, including when the routing list is empty
        ' or Nothing.
        Return _CurrentWorkCenter

    End Function

    ''' <summary>
    ''' Same search as rtnCurrentWC, but the routings are looked up by production order number
    ''' instead of section id.
    ''' </summary>
    Public Function rtnCurrentWCbyPO(ByVal AssemblyLine As String, ByVal ProductionOrder As String) As String

        Dim ActualDate As Date = "01-01-1901"
        Dim StartDate As Date = "01-01-2013"
        Dim EndDate As Date = "01-01-2039"
        Dim SectionCounter As Integer
        Dim WorkCenterPos As Integer
        Dim PrevSectProd As Integer
        Dim datArray As Hashtable
        Dim _CurrentWorkCenter As String = ""

        SectionCounter = 1

        datArray = New Hashtable

        ' Same SWBD and LVDO tables as rtnCurrentWC, with 21 and 17 positions.
        Select Case AssemblyLine

            Case "SWBD"

                datArray.Add("SPWIRKIT", SectionCounter)
                SectionCounter += 1

                datArray.Add("SPREWIRE", SectionCounter)
                SectionCounter += 1

                datArray.Add("INSULBUS", SectionCounter)
                SectionCounter += 1

                datArray.Add("SPPALLET", SectionCounter)
                SectionCounter += 1

                datArray.Add("FRAMEKIT", SectionCounter)
                SectionCounter += 1

                datArray.Add("FRAMES", SectionCounter)
                SectionCounter += 1

                datArray.Add("TBMOUNT", SectionCounter)
                SectionCounter += 1

                datArray.Add("BNEUTRAL", SectionCounter)
                SectionCounter += 1

                datArray.Add("DEVMOUNT", SectionCounter)
                SectionCounter += 1

                datArray.Add("CMPMOUNT", SectionCounter)
                SectionCounter += 1

                datArray.Add("COVERS", SectionCounter)
                SectionCounter += 1

                datArray.Add("STANDUP", SectionCounter)
                SectionCounter += 1

                datArray.Add("ILTBCONN", SectionCounter)
                SectionCounter += 1

                datArray.Add("STDCONN", SectionCounter)
                SectionCounter += 1

                datArray.Add("WIRING", SectionCounter)
                SectionCounter += 1

                datArray.Add("INSPTEST", SectionCounter)
                SectionCounter += 1

                datArray.Add("FINALPRP", SectionCounter)
                SectionCounter += 1

                datArray.Add("SHIPWITH", SectionCounter)
                SectionCounter += 1

                datArray.Add("CLOSEUP", SectionCounter)
                SectionCounter += 1

                datArray.Add("FPY", SectionCounter)
                SectionCounter += 1

                datArray.Add("SHIPPING", SectionCounter)
                SectionCounter += 0

            Case "LVDO"

                datArray.Add("PNLWKIT", SectionCounter)
                SectionCounter += 1

                datArray.Add("PNLWIRE", SectionCounter)
                SectionCounter += 1

                datArray.Add("STRUCT1", SectionCounter)
                SectionCounter += 1

                datArray.Add("RISER", SectionCounter)
                SectionCounter += 1

                datArray.Add("STRUCT2", SectionCounter)
                SectionCounter += 1

                datArray.Add("HORIZON", SectionCounter)
                SectionCounter += 1

                datArray.Add("VERTICAL", SectionCounter)
                SectionCounter += 1

                datArray.Add("ROOFSTAN", SectionCounter)
                SectionCounter += 1

                datArray.Add("BOLTDOWN", SectionCounter)
                SectionCounter += 1

                datArray.Add("PANINSTL", SectionCounter)
                SectionCounter += 1

                datArray.Add("CBLUGDR", SectionCounter)
                SectionCounter += 1

                datArray.Add("STRUWIRE", SectionCounter)
                SectionCounter += 1

                datArray.Add("METESTSW", SectionCounter)
                SectionCounter += 1

                datArray.Add("ELTESTLB", SectionCounter)
                SectionCounter += 1

                datArray.Add("PACKOUT", SectionCounter)
                SectionCounter += 1

                datArray.Add("NEMA3R", SectionCounter)
                SectionCounter += 1

                datArray.Add("SHIP", SectionCounter)
                SectionCounter += 0

        End Select


        Dim _itemList As New List(Of TELNOVIO.StCl.scSectionsRoutingInfo)

        ' Arguments go line first, then production order.
        _itemList = Me.rtnRoutingWorkCentersbyPO(AssemblyLine, ProductionOrder)

        PrevSectProd = 0

        Dim _HashCurrentPos As New Hashtable

        If _itemList IsNot Nothing Then

            For Each currentRouting As TELNOVIO.StCl.scSectionsRoutingInfo In _itemList

                If datArray.ContainsKey(currentRouting.RoutingWorkCenter) Then


                    ' get integer of RoutingWorkCenter
                    WorkCenterPos = CInt(datArray.Item(currentRouting.RoutingWorkCenter))

                    ' if current Integer of WorkCenter not currently in Hashtable
                    If Not _HashCurrentPos.ContainsKey(WorkCenterPos) Then

                        'then add to Hashtable the record entry and section number (used as  a key)
                        _HashCurrentPos.Add(WorkCenterPos, currentRouting)

                    End If

                End If

            Next

            Dim currentRout As TELNOVIO.StCl.scSectionsRoutingInfo
            Dim NexttRout As TELNOVIO.StCl.scSectionsRoutingInfo

            ' The highest in-process position is returned first; failing that, the first untouched
            ' routing met whose nearest earlier placed routing has finished.
            For CurrentPos As Integer = SectionCounter To 1 Step -1

                If _HashCurrentPos.ContainsKey(CurrentPos) Then

                    currentRout = New TELNOVIO.StCl.scSectionsRoutingInfo

                    currentRout = CType(_HashCurrentPos.Item(CurrentPos), TELNOVIO.StCl.scSectionsRoutingInfo)

                    If currentRout.RoutingActStartDt > ActualDate _
                     And currentRout.RoutingActFinishDt <= ActualDate Then

                        _CurrentWorkCenter = currentRout.RoutingWorkCenter
                        ' Leaves the position walk; the code is returned after the loop.
                        Exit For

                    End If

                    If currentRout.RoutingActStartDt <= ActualDate And currentRout.RoutingActFinishDt <= ActualDate Then

                        NexttRout = New TELNOVIO.StCl.scSectionsRoutingInfo

                        For PrevSectProd = CurrentPos - 1 To 1 Step -1

                            If _HashCurrentPos.ContainsKey(PrevSectProd) Then

                                NexttRout = CType(_HashCurrentPos.Item(PrevSectProd), TELNOVIO.StCl.scSectionsRoutingInfo)

                                If NexttRout.RoutingActFinishDt > ActualDate Then

                                    _CurrentWorkCenter = currentRout.RoutingWorkCenter
                                    Return _CurrentWorkCenter

                                End If

                                Exit For

                            End If

                        Next

                    End If

                End If

            Next

        End If

        ' Empty when nothing qualifies.
        Return _CurrentWorkCenter

    End Function

    ''' <summary>
    ''' Finds where a section stood at a cutoff date: the highest placed routing whose actual start
    ''' falls on or before CutoffDate, or else an untouched routing right after one that started by
    ''' the cutoff and has a recorded finish. Returns an empty string when neither is found.
    ''' Example: cutoff on day 50, position 6 started on day 60 and position 5 on day 40 gives
    ''' position 5's code.
    ''' </summary>
    Public Function rtnWIPWC4Date(ByVal AssemblyLine As String, ByVal SectId As Integer, ByVal CutoffDate As Date) As String

        Dim ActualDate As Date = "01-01-1901"
        Dim StartDate As Date = "01-01-2013"
        Dim SectionCounter As Integer
        Dim WorkCenterPos As Integer
        Dim datArray As Hashtable
        Dim _CutoffWorkCenter As String = ""
        Dim PrevSectProd As Integer

        SectionCounter = 1

        datArray = New Hashtable

        ' Same tables as rtnCurrentWC: 21 SWBD positions and 17 LVDO positions.
        Select Case AssemblyLine

            Case "SWBD"

                datArray.Add("SPWIRKIT", SectionCounter)
                SectionCounter += 1

                datArray.Add("SPREWIRE", SectionCounter)
                SectionCounter += 1

                datArray.Add("INSULBUS", SectionCounter)
                SectionCounter += 1

                datArray.Add("SPPALLET", SectionCounter)
                SectionCounter += 1

                datArray.Add("FRAMEKIT", SectionCounter)
                SectionCounter += 1

                datArray.Add("FRAMES", SectionCounter)
                SectionCounter += 1

                datArray.Add("TBMOUNT", SectionCounter)
                SectionCounter += 1

                datArray.Add("BNEUTRAL", SectionCounter)
                SectionCounter += 1

                datArray.Add("DEVMOUNT", SectionCounter)
                SectionCounter += 1

                datArray.Add("CMPMOUNT", SectionCounter)
                SectionCounter += 1

                datArray.Add("COVERS", SectionCounter)
                SectionCounter += 1

                datArray.Add("STANDUP", SectionCounter)
                SectionCounter += 1

                datArray.Add("ILTBCONN", SectionCounter)
                SectionCounter += 1

                datArray.Add("STDCONN", SectionCounter)
                SectionCounter += 1

                datArray.Add("WIRING", SectionCounter)
                SectionCounter += 1

                datArray.Add("INSPTEST", SectionCounter)
                SectionCounter += 1

                datArray.Add("FINALPRP", SectionCounter)
                SectionCounter += 1

                datArray.Add("SHIPWITH", SectionCounter)
                SectionCounter += 1

                datArray.Add("CLOSEUP", SectionCounter)
                SectionCounter += 1

                datArray.Add("FPY", SectionCounter)
                SectionCounter += 1

                datArray.Add("SHIPPING", SectionCounter)
                SectionCounter += 0

            Case "LVDO"

                datArray.Add("PNLWKIT", SectionCounter)
                SectionCounter += 1

                datArray.Add("PNLWIRE", SectionCounter)
                SectionCounter += 1

                datArray.Add("STRUCT1", SectionCounter)
                SectionCounter += 1

                datArray.Add("RISER", SectionCounter)
                SectionCounter += 1

                datArray.Add("STRUCT2", SectionCounter)
                SectionCounter += 1

                datArray.Add("HORIZON", SectionCounter)
                SectionCounter += 1

                datArray.Add("VERTICAL", SectionCounter)
                SectionCounter += 1

                datArray.Add("ROOFSTAN", SectionCounter)
                SectionCounter += 1

                datArray.Add("BOLTDOWN", SectionCounter)
                SectionCounter += 1

                datArray.Add("PANINSTL", SectionCounter)
                SectionCounter += 1

                datArray.Add("CBLUGDR", SectionCounter)
                SectionCounter += 1

                datArray.Add("STRUWIRE", SectionCounter)
                SectionCounter += 1

                datArray.Add("METESTSW", SectionCounter)
                SectionCounter += 1

                datArray.Add("ELTESTLB", SectionCounter)
                SectionCounter += 1

                datArray.Add("PACKOUT", SectionCounter)
                SectionCounter += 1

                datArray.Add("NEMA3R", SectionCounter)
                SectionCounter += 1

                datArray.Add("SHIP", SectionCounter)
                SectionCounter += 0

        End Select


        Dim _itemList As New List(Of TELNOVIO.StCl.scSectionsRoutingInfo)

        _itemList = Me.rtnRoutingWorkCenters(SectId, AssemblyLine)

        PrevSectProd = 0

        Dim _HashCurrentPos As New Hashtable

        If _itemList IsNot Nothing Then

            For Each currentRouting As TELNOVIO.StCl.scSectionsRoutingInfo In _itemList

                If datArray.ContainsKey(currentRouting.RoutingWorkCenter) Then


                    ' get integer of RoutingWorkCenter
                    WorkCenterPos = CInt(datArray.Item(currentRouting.RoutingWorkCenter))

                    ' if current Integer of WorkCenter not currently in Hashtable
                    If Not _HashCurrentPos.ContainsKey(WorkCenterPos) Then

                        'then add to Hashtable the record entry and section number (used as  a key)
                        _HashCurrentPos.Add(WorkCenterPos, currentRouting)

                    End If

                End If

            Next

            Dim currentRout As TELNOVIO.StCl.scSectionsRoutingInfo
            Dim NexttRout As TELNOVIO.StCl.scSectionsRoutingInfo

            For CurrentPos As Integer = SectionCounter To 1 Step -1

                If _HashCurrentPos.ContainsKey(CurrentPos) Then

                    currentRout = New TELNOVIO.StCl.scSectionsRoutingInfo

                    currentRout = CType(_HashCurrentPos.Item(CurrentPos), TELNOVIO.StCl.scSectionsRoutingInfo)
                    ' A routing started after the cutoff passes neither this test nor the
                    ' untouched test below, so the walk moves on to earlier positions. The finish
                    ' date is not read here, so a routing that finished before the cutoff can
                    ' still be returned.
                    If currentRout.RoutingActStartDt > ActualDate And currentRout.RoutingActStartDt <= CutoffDate Then

                        _CutoffWorkCenter = currentRout.RoutingWorkCenter
                        Exit For

                    End If

                    ' Untouched routing: queued when its nearest earlier placed routing passes the
                    ' test below.
                    If currentRout.RoutingActStartDt <= ActualDate And currentRout.RoutingActFinishDt <= ActualDate Then

                        NexttRout = New TELNOVIO.StCl.scSectionsRoutingInfo

                        For PrevSectProd = CurrentPos - 1 To 1 Step -1

                            If _HashCurrentPos.ContainsKey(PrevSectProd) Then

                                NexttRout = CType(_HashCurrentPos.Item(PrevSectProd), TELNOVIO.StCl.scSectionsRoutingInfo)
                                ' The neighbour's finish only has to be recorded, not dated before
                                ' the cutoff, while its start must be on or before the cutoff.
                                If NexttRout.RoutingActFinishDt > ActualDate And NexttRout.RoutingActStartDt <= CutoffDate Then

                                    _CutoffWorkCenter = currentRout.RoutingWorkCenter
                                    Return _CutoffWorkCenter

                                End If

                                Exit For

                            End If

                        Next

                    End If

                End If

            Next
        End If

        ' Empty when no placed routing qualifies for the cutoff.
        Return _CutoffWorkCenter

    End Function

End Class
