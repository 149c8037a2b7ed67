' Marks the FAS extension records of one order line as needing a build, within the partial
' clsFASorders class. Set221OEMBuildReq turns the request type into an assembly line code and a
' rebuild flag. It finds the matching records through the order, order line and FAS extension
' tables, then writes the flag and dates. It returns the number of saved changes, or 32766 when
' nothing matches. rtnPZ4OrderDates holds no logic.
Imports System.Linq.Expressions
Imports System.Math
Imports SE0085.dBc
Imports TELNOVIO.StCl
Imports TELNOVIO.Q2CdB
Imports SE0085.LOc.LCLfx

Partial Public Class clsFASorders

    ''' <summary>
    ''' Returns 1 whatever the state of the object.
    ''' </summary>
    Public Function rtnPZ4OrderDates() As Integer
        'this is a bad function
        Return 1
    End Function

    Public Function Set221OEMBuildReq(Q2COrders As scOrderData, _
                                      RequestByDt As Date, _
                                      RequestType As em221BldReqtype) _
                                    As Integer

        Dim CtxFASb As SE0085CTEntities
        Dim rtn As Integer = 0
        Dim fasLine As String = "x"
        Dim OEMBuildReq As Boolean = False
        Dim BreakerType As em221BreakerType

        ' Matches on enum names. A type not listed here leaves fasLine as "x" and OEMBuildReq as
        ' False, so only records with assembly line "x" would match.
        Select Case RequestType.ToString
            Case Is = em221BldReqtype.OEM221.ToString
                fasLine = "221"
                OEMBuildReq = False
            Case Is = em221BldReqtype.OEM221Rebuild.ToString
                fasLine = "221"
                OEMBuildReq = True
            Case Is = em221BldReqtype.BkrDrawout.ToString
                fasLine = "221B"
                OEMBuildReq = False
                BreakerType = em221BreakerType.Drawout
            Case Is = em221BldReqtype.BkrDrawoutRebuild.ToString
                fasLine = "221B"
                OEMBuildReq = True
                BreakerType = em221BreakerType.Drawout
            Case Is = em221BldReqtype.BkrFixed.ToString
                fasLine = "221B"
                OEMBuildReq = False
                BreakerType = em221BreakerType.Fixed
            Case Is = em221BldReqtype.BkrFixedRebuild.ToString
                fasLine = "221B"
                OEMBuildReq = True
                BreakerType = em221BreakerType.Fixed
        End Select

        CtxFASb = New SE0085CTEntities

        Try
            ' The connection string must be set before the query first runs.
            CtxFASb.Database.Connection.ConnectionString = _CTConnection

            ' The query is deferred. Each Count call and the For Each loop run it against the
            ' database again.
            Dim list = From o In CtxFASb.SEOrders _
                              From l In CtxFASb.OrderLines.Where(Function(l) l.SEOrder.OrderId = o.OrderId) _
                              Join f In CtxFASb.OrdFASExts _
                              On l.OrderLineId Equals f.OrderLine.OrderLineId _
                              Where o.OrderFO = Q2COrders.OrderFO And _
                                    l.OrderLineNum = Q2COrders.OrderLineNum And _
                                    l.OrderLineSL = Q2COrders.OrderLineSL And _
                                    l.OrderLineSS = Q2COrders.OrderLineSS And _
                                    f.FASAsmblLn = fasLine _
                              Select f

            If list.Count = 0 Then
                rtn = 32766 'no order found.
            Else
                ' Every matching record is updated. OrdBldReqDt records when the request was made,
                ' while FASDueDt takes the date the caller asked for.
                If list.Count > 0 Then 'could be a collection. Make it so.
                    For Each o In list
                        o.OrdBuildReq = OEMBuildReq
                        o.OrdBldReqDt = Date.Now
                        o.FASDueDt = RequestByDt
                    Next
                    ' Gives the number of entries Entity Framework wrote. Date.Now always changes
                    ' OrdBldReqDt, so two matching records give 2.
                    rtn = CtxFASb.SaveChanges
                End If
            End If

            CtxFASb.Database.Connection.Close()
        Finally
            ' With no Catch, the context is still disposed when the query or save throws, and the
            ' exception then reaches the caller.
            If Not CtxFASb Is Nothing Then
                CType(CtxFASb, IDisposable).Dispose()
            End If
        End Try

        Return rtn

    End Function

End Class
