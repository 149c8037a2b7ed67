' Measures how far a production order's scheduled start at one work center lies from either the
' current time or its actual start, by joining order lines, sections and routings. A zero TimeSpan
' comes back when no routing matches.
Imports TELNOVIO.dBc
Imports TELNOVIO.StCl

Partial Public Class clsEngineAlsaRex

    Public Function rtnOrdWOStStatusByPO(ByVal ProdOrderNum As String, ByVal WorkCenter As String, Optional ByVal CompareTimeNow As Boolean = True) As TimeSpan

        Dim SectInfo As New scOrdSectionsInfo
        SectInfo.OrdSectsProdNum = ProdOrderNum
        Dim StatusDelta As TimeSpan

        Using ctx As New SE0085CTEntities
            ' The connection string is replaced before any query runs, so results come from
            ' _CTConnection.
            ctx.Database.Connection.ConnectionString = _CTConnection

            Dim qrt = From ol In ctx.OrderLines
                      Join sc In ctx.OrdSections
                      On ol.OrderLineId Equals sc.OrderLine.OrderLineId
                      Join rt In ctx.SectionsRoutings
                      On sc.OrdSectsId Equals rt.OrdSection.OrdSectsId
                      Where sc.OrdSectsProdNum = SectInfo.OrdSectsProdNum And rt.RoutingWorkCenter = WorkCenter
                      Select rt.RoutingSchStartDt, rt.RoutingActStartDt

            If Not qrt Is Nothing Then
                If qrt.Count > 0 Then

                    If CompareTimeNow Then
                        ' For example, a scheduled start of 10:00 with the time now at 09:30 gives
                        ' +30 minutes. A negative value means the scheduled start has passed.
                        StatusDelta = qrt.First.RoutingSchStartDt - DateTime.Now
                    Else
                        StatusDelta = qrt.First.RoutingSchStartDt - qrt.First.RoutingActStartDt
                    End If

                End If
            End If

            ctx.Database.Connection.Close()
        End Using

        ' When nothing matched, this is still the default zero TimeSpan.
        Return StatusDelta

    End Function

End Class
