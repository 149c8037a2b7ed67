Imports TELNOVIO.StCl

Partial Public Class clsRoutings

    ''' <summary>
    ''' The routing steps of one section in routing order (RoutingId); with AssemblyLine, only when
    ''' the section's order line is on that assembly line.
    ''' </summary>
    Public Function rtnRoutingWorkCenters(ByVal SectId As Integer, Optional ByVal AssemblyLine As String = Nothing) As List(Of TELNOVIO.StCl.scSectionsRoutingInfo)
        Using ctx As New SE0085CTEntities
            ctx.Database.Connection.ConnectionString = _CTConnection
            Dim q = ctx.SectionsRoutings.Where(Function(r) r.OrdSectsId = SectId)
            If AssemblyLine IsNot Nothing Then q = q.Where(Function(r) r.OrdSection.OrderLine.AssemblyLine.AssemLineAbbrv = AssemblyLine)
            Return ToRoutingInfo(q)
        End Using
    End Function

    ''' <summary>
    ''' The routing steps of the section with this production order on the assembly line.
    ''' </summary>
    Public Function rtnRoutingWorkCentersbyPO(ByVal AssemblyLine As String, ByVal ProductionOrder As String) As List(Of TELNOVIO.StCl.scSectionsRoutingInfo)
        Using ctx As New SE0085CTEntities
            ctx.Database.Connection.ConnectionString = _CTConnection
            Return ToRoutingInfo(ctx.SectionsRoutings.Where(Function(r) r.OrdSection.OrdSectsProdNum = ProductionOrder And
                                                                     r.OrdSection.OrderLine.AssemblyLine.AssemLineAbbrv = AssemblyLine))
        End Using
    End Function

    Private Function ToRoutingInfo(ByVal q As IQueryable(Of SectionsRouting)) As List(Of TELNOVIO.StCl.scSectionsRoutingInfo)
        Dim rtn As New List(Of TELNOVIO.StCl.scSectionsRoutingInfo)
        For Each r In q.OrderBy(Function(x) x.RoutingId).ToList
            Dim ri As New TELNOVIO.StCl.scSectionsRoutingInfo
            ri.RoutingId = r.RoutingId
            ri.RoutingWorkCenter = r.RoutingWorkCenter
            ri.RoutingNextWorkCtr = r.RoutingNextWorkCtr
            ri.RoutingRunTimeMin = If(r.RoutingRunTimeMin, 0)
            If r.RoutingSchStartDt.HasValue Then ri.RoutingSchStartDt = r.RoutingSchStartDt.Value
            If r.RoutingSchFinishDt.HasValue Then ri.RoutingSchFinishDt = r.RoutingSchFinishDt.Value
            If r.RoutingActStartDt.HasValue Then ri.RoutingActStartDt = r.RoutingActStartDt.Value
            If r.RoutingActFinishDt.HasValue Then ri.RoutingActFinishDt = r.RoutingActFinishDt.Value
            rtn.Add(ri)
        Next
        Return rtn
    End Function

    ''' <summary>
    ''' Standard minutes of all routing steps of a section.
    ''' </summary>
    Public Function rtnRoutingTotalSTDMin(ByVal AssemblyLine As String, ByVal SectId As Integer) As Integer
        Return rtnRoutingWorkCenters(SectId, AssemblyLine).Sum(Function(r) r.RoutingRunTimeMin)
    End Function

    ''' <summary>
    ''' Standard minutes of the steps finished by the cutoff date.
    ''' </summary>
    Public Function rtnRoutingCompletedMin(ByVal AssemblyLine As String, ByVal SectId As Integer, ByVal CutoffDate As Date) As Integer
        Return rtnRoutingWorkCenters(SectId, AssemblyLine).Where(Function(r) r.RoutingActFinishDt > CDate("01/01/1901") And r.RoutingActFinishDt <= CutoffDate).Sum(Function(r) r.RoutingRunTimeMin)
    End Function

    ''' <summary>
    ''' Standard minutes of the steps started but not finished by the cutoff date.
    ''' </summary>
    Public Function rtnRoutingInProcessMin(ByVal AssemblyLine As String, ByVal SectId As Integer, ByVal CutoffDate As Date) As Integer
        Return rtnRoutingWorkCenters(SectId, AssemblyLine).Where(Function(r) r.RoutingActStartDt > CDate("01/01/1901") And r.RoutingActStartDt <= CutoffDate And
                                                                     Not (r.RoutingActFinishDt > CDate("01/01/1901") And r.RoutingActFinishDt <= CutoffDate)).Sum(Function(r) r.RoutingRunTimeMin)
    End Function

    ''' <summary>
    ''' Work in process of an assembly line: routing steps started and not finished, one labor
    ''' record each (order, section, production order, work center). WorkCenter "x" takes all.
    ''' </summary>
    Public Function rtnWIP4QuickLabor(ByVal Plant As scLevels, ByVal AssemblyLine As scLevels, ByVal WorkCenter As String) As List(Of scLaborData)
        Using ctx As New SE0085CTEntities
            ctx.Database.Connection.ConnectionString = _CTConnection
            Dim q = From r In ctx.SectionsRoutings
                    Where r.OrdSection.OrderLine.AssemLineId = AssemblyLine.LevelId And
                          r.RoutingActStartDt > CDate("01/01/1901") And
                          (r.RoutingActFinishDt Is Nothing Or r.RoutingActFinishDt <= CDate("01/01/1901")) And
                          (WorkCenter = "x" Or r.RoutingWorkCenter = WorkCenter)
                    Order By r.OrdSection.OrdSectsProdNum, r.RoutingId
                    Select r.OrdSection.OrderLine.SEOrder.OrderFO, r.OrdSection.OrderLine.OrderLineNum, r.OrdSection.OrderLine.OrderLineSL,
                           r.OrdSection.OrderLine.OrderLineSS, r.OrdSection.OrdSectsNum, r.OrdSection.OrdSectsProdNum, r.RoutingWorkCenter
            Return q.ToList.Select(Function(w) New scLaborData With {.FactoryOrder = w.OrderFO, .LineItem = w.OrderLineNum, .SLNumber = w.OrderLineSL,
                                                                     .SSNumber = w.OrderLineSS, .Section = w.OrdSectsNum,
                                                                     .ProductionOrder = w.OrdSectsProdNum, .WorkCenter = w.RoutingWorkCenter}).ToList
        End Using
    End Function

End Class
