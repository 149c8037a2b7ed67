Imports TELNOVIO.StCl

Partial Public Class clsEngineAlsaRex

    ''' <summary>
    ''' Takes the CT and VMS connection strings from the configuration (clsDBC).
    ''' </summary>
    Public Sub New()
        Dim lcDBC As New TELNOVIO.dBc.clsDBC
        lcDBC.GetServer("SE0085CTEntities1")
        _CTConnection = lcDBC.ConnectionString
        lcDBC.GetServer("SE0085VMSEntities1")
        _VMSConnection = lcDBC.ConnectionString
    End Sub

    ''' <summary>
    ''' The associate with this id through the caller's context, or a new empty one (AssocId 0).
    ''' </summary>
    Public Function rtoAssociateById(ByRef DataProvider As SE0085CTEntities, ByVal AssocId As Integer) As Associate
        Dim found = DataProvider.Associates.Where(Function(a) a.AssocId = AssocId).FirstOrDefault
        If found Is Nothing Then Return New Associate
        Return found
    End Function

    ''' <summary>
    ''' Looks an order line up by its FO, line, SL and SS; Nothing when it is not there.
    ''' </summary>
    Private Function rtoOrderLine(ByVal ctx As SE0085CTEntities, ByVal FOLineSLSS As String) As OrderLine
        Dim key As New scOrderData
        key.FOLineSLSS = FOLineSLSS
        Return (From l In ctx.OrderLines
                Where l.SEOrder.OrderFO = key.OrderFO And l.OrderLineNum = key.OrderLineNum And
                      l.OrderLineSL = key.OrderLineSL And l.OrderLineSS = key.OrderLineSS
                Select l).FirstOrDefault
    End Function

    ''' <summary>
    ''' Id of the order line, 0 when it is not in the database.
    ''' </summary>
    Public Function rtnOrderLineId(ByVal FOLineSLSS As String) As Integer
        Using ctx As New SE0085CTEntities
            ctx.Database.Connection.ConnectionString = _CTConnection
            Dim ol = rtoOrderLine(ctx, FOLineSLSS)
            If ol Is Nothing Then Return 0
            Return ol.OrderLineId
        End Using
    End Function

    ''' <summary>
    ''' Order and line data of one order line (with its assembly line), Nothing when not found.
    ''' </summary>
    Public Function rtnOrderDataByFOLineSLSS(ByVal FOLineSLSS As String) As scOrderData
        Using ctx As New SE0085CTEntities
            ctx.Database.Connection.ConnectionString = _CTConnection
            Dim ol = rtoOrderLine(ctx, FOLineSLSS)
            If ol Is Nothing Then Return Nothing
            Return ToOrderData(ol)
        End Using
    End Function

    Private Function ToOrderData(ByVal ol As OrderLine) As scOrderData
        Dim od As New scOrderData
        od.PlantId = ol.AssemblyLine.SEPlantId
        od.AssemblyLineId = ol.AssemLineId
        od.AssemLineAbbrv = ol.AssemblyLine.AssemLineAbbrv
        od.OrderId = ol.OrderId
        od.OrderFO = ol.SEOrder.OrderFO
        od.OrderJobName = ol.SEOrder.OrderJobName
        od.OrderLineId = ol.OrderLineId
        od.OrderLineNum = ol.OrderLineNum
        od.OrderLineSL = ol.OrderLineSL
        od.OrderLineSS = ol.OrderLineSS
        od.OrderLineQty = If(ol.OrderLineQty, 0)
        If ol.OrderLineTargetDt.HasValue Then od.OrderLineTargetDt = ol.OrderLineTargetDt.Value
        If ol.OrderLineShipDt.HasValue Then od.OrderLineShipDt = ol.OrderLineShipDt.Value
        od.OrderLineShippedbln = If(ol.OrderLineShipped, False)
        If ol.OrderLineAssyStartDt.HasValue Then od.OrderLineAssyStartDt = ol.OrderLineAssyStartDt.Value
        Return od
    End Function

    ''' <summary>
    ''' The item master's record of the part, Nothing when the part is not found.
    ''' </summary>
    Public Function rtnByAssyPartNum(ByVal AssyPart As String) As scItemMaster
        Dim im = New clsItemMaster().rtnByAssyPartNum(AssyPart)
        If im.AssyPartId = 0 Then Return Nothing
        Return im
    End Function

    ''' <summary>
    ''' Open (not shipped) lines of an assembly line whose ship date lies between the two dates.
    ''' </summary>
    Public Function rtnOVDataAllOpen(ByVal AssemLineAbbrv As String, ByVal BegDate As Date, ByVal EndDate As Date) As List(Of scOrderData)
        Using ctx As New SE0085CTEntities
            ctx.Database.Connection.ConnectionString = _CTConnection
            Dim q = From l In ctx.OrderLines.Include("SEOrder").Include("AssemblyLine")
                    Where l.AssemblyLine.AssemLineAbbrv = AssemLineAbbrv And l.OrderLineShipped <> True And
                          l.OrderLineShipDt >= BegDate And l.OrderLineShipDt <= EndDate
                    Order By l.OrderLineShipDt
                    Select l
            Return q.ToList.Select(Function(l) ToOrderData(l)).ToList
        End Using
    End Function

    ''' <summary>
    ''' The extended data of one order line; an empty record when it has none.
    ''' </summary>
    Public Function rtnOrderLineExtById(ByVal OrderLineId As Integer) As scOrderLinesExt
        Dim rtn As New scOrderLinesExt
        Using ctx As New SE0085CTEntities
            ctx.Database.Connection.ConnectionString = _CTConnection
            Dim x = ctx.OrderLinesExts.Where(Function(e) e.OrderLineId = OrderLineId).FirstOrDefault
            If x IsNot Nothing Then CopyLineExt(x, rtn)
        End Using
        Return rtn
    End Function

    Private Sub CopyLineExt(ByVal x As OrderLinesExt, ByVal rtn As scOrderLinesExt)
        rtn.OrderLineExtId = x.OrderLineExtId
        rtn.OrderLineId = x.OrderLineId
        rtn.OrderLineSER = x.OrderLineSER
        rtn.OrderLineBook = If(x.OrderLineBook, 0D)
        rtn.OrderLineNet = If(x.OrderLineNet, 0D)
        rtn.OrderLineEngrGrp = x.OrderLineEngrGrp
        rtn.OrderLineMechClpx = x.OrderLineMechClpx
        rtn.OrderLineElecClpx = x.OrderLineElecClpx
        If x.OrderLineOrgEngrRelDt.HasValue Then rtn.OrderLineOrgEngrRelDt = x.OrderLineOrgEngrRelDt.Value
        If x.OrderLineCurEngrRelDt.HasValue Then rtn.OrderLineCurEngrRelDt = x.OrderLineCurEngrRelDt.Value
        If x.OrderLineActEngrRelDt.HasValue Then rtn.OrderLineActEngrRelDt = x.OrderLineActEngrRelDt.Value
        If x.OrderLineOrgAssyStDt.HasValue Then rtn.OrderLineOrgAssyStDt = x.OrderLineOrgAssyStDt.Value
        If x.OrderLineCurAssyStDt.HasValue Then rtn.OrderLineCurAssyStDt = x.OrderLineCurAssyStDt.Value
        If x.OrderLineActAssyStDt.HasValue Then rtn.OrderLineActAssyStDt = x.OrderLineActAssyStDt.Value
        If x.OrderLineNB4Dt.HasValue Then rtn.OrderLineNB4Dt = x.OrderLineNB4Dt.Value
        If x.OrderLineOrgShipDt.HasValue Then rtn.OrderLineOrgShipDt = x.OrderLineOrgShipDt.Value
    End Sub

    ''' <summary>
    ''' Sections of one order line in section order.
    ''' </summary>
    Public Function rtnOrderSectsDataByLineId(ByVal OrderLineId As Integer) As List(Of scOrdSectionData)
        Using ctx As New SE0085CTEntities
            ctx.Database.Connection.ConnectionString = _CTConnection
            Dim q = From s In ctx.OrdSections
                    Where s.OrderLineId = OrderLineId
                    Order By s.OrdSectsNum
                    Select s
            Dim rtn As New List(Of scOrdSectionData)
            For Each s In q.ToList
                Dim d As New scOrdSectionData
                d.OrdSectsId = s.OrdSectsId
                d.OrdSectsNum = s.OrdSectsNum
                d.OrdSectsProdNum = s.OrdSectsProdNum
                d.OrdSectsCryptRt = s.OrdSectsCryptRt
                If s.OrdSectsRelMfg.HasValue Then d.OrdSectsRelMfg = s.OrdSectsRelMfg.Value
                d.OrdSectsCurrWorkCtr = s.OrdSectsCurrWorkCtr
                rtn.Add(d)
            Next
            Return rtn
        End Using
    End Function

    ''' <summary>
    ''' Lines of an assembly line whose original engineering release falls between the dates.
    ''' </summary>
    Public Function rtnEngrOrderStatus(ByVal AssemLineAbbrv As String, ByVal BegDate As Date, ByVal EndDate As Date) As List(Of scOrderImportInfo)
        Return rtnEngrLines(AssemLineAbbrv, Function(x) x.OrderLineOrgEngrRelDt >= BegDate And x.OrderLineOrgEngrRelDt <= EndDate)
    End Function

    ''' <summary>
    ''' Lines of an assembly line whose actual engineering release falls between the dates.
    ''' </summary>
    Public Function rtnEngrActRelease(ByVal AssemLineAbbrv As String, ByVal BegDate As Date, ByVal EndDate As Date) As List(Of scOrderImportInfo)
        Return rtnEngrLines(AssemLineAbbrv, Function(x) x.OrderLineActEngrRelDt >= BegDate And x.OrderLineActEngrRelDt <= EndDate)
    End Function

    Private Function rtnEngrLines(ByVal AssemLineAbbrv As String, ByVal InWindow As System.Linq.Expressions.Expression(Of Func(Of OrderLinesExt, Boolean))) As List(Of scOrderImportInfo)
        Dim rtn As New List(Of scOrderImportInfo)
        Using ctx As New SE0085CTEntities
            ctx.Database.Connection.ConnectionString = _CTConnection
            Dim q = ctx.OrderLinesExts.Include("OrderLine.SEOrder").Where(InWindow).
                    Where(Function(x) x.OrderLine.AssemblyLine.AssemLineAbbrv = AssemLineAbbrv).
                    OrderBy(Function(x) x.OrderLineId)
            For Each x In q.ToList
                Dim oi As New scOrderImportInfo
                CopyLineExt(x, oi)
                oi.OrderId = x.OrderLine.OrderId
                oi.OrderFO = x.OrderLine.SEOrder.OrderFO
                oi.OrderJobName = x.OrderLine.SEOrder.OrderJobName
                oi.OrderLineNum = x.OrderLine.OrderLineNum
                oi.OrderLineSL = x.OrderLine.OrderLineSL
                oi.OrderLineSS = x.OrderLine.OrderLineSS
                rtn.Add(oi)
            Next
        End Using
        Return rtn
    End Function

    ''' <summary>
    ''' Audit counts of every section of an order line at one verification point; SectCnt is the
    ''' number of sections.
    ''' </summary>
    Public Function rtnOrderAuditDataByLineId(ByVal OrderLineId As Integer, ByVal VPointId As Integer, ByVal ActualEngrRelDt As Date) As scOrderAuditStats
        Dim stats As New scOrderAuditStats
        For Each s In rtnOrderSectsDataByLineId(OrderLineId)
            stats.SectCnt += 1
            updAuditStatsData(stats, s.OrdSectsId, VPointId, ActualEngrRelDt)
        Next
        Return stats
    End Function

    ''' <summary>
    ''' Attaches an MO's FAS order to every section of its order line (one OrdFASExtDtl per
    ''' section). False when no FAS order has this number or its line has no sections.
    ''' </summary>
    Public Function AddUpdFASDtlByMO(ByVal MO As String) As Boolean
        Using ctx As New SE0085CTEntities
            ctx.Database.Connection.ConnectionString = _CTConnection
            Dim fas = ctx.OrdFASExts.Where(Function(f) f.FASOrdNbr = MO).FirstOrDefault
            If fas Is Nothing Then Return False
            Dim sects = ctx.OrdSections.Where(Function(s) s.OrderLineId = fas.OrderLineId).ToList
            If sects.Count = 0 Then Return False
            For Each s In sects
                Dim sid As Integer = s.OrdSectsId
                Dim dtl = ctx.OrdFASExtDtls.Where(Function(d) d.OrdFASExtId = fas.OrdFASExtId And d.OrdSectsId = sid).FirstOrDefault
                If dtl Is Nothing Then
                    dtl = New OrdFASExtDtl
                    dtl.OrdFASExtId = fas.OrdFASExtId
                    dtl.OrdSectsId = sid
                    dtl.OrdBldRequest = False
                    dtl.OrdBldCompleteDt = CDate("01/01/1901")
                    ctx.OrdFASExtDtls.Add(dtl)
                End If
                dtl.OrdBldReqSectQty = fas.FASOrdQty
                dtl.OrdBldReqShipSpt = s.OrdSectShipSpt
            Next
            ctx.SaveChanges()
            Return True
        End Using
    End Function

End Class
