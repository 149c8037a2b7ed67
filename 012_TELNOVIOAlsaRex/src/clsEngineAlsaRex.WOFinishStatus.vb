' Measures how far a production order's routing step at one work center is from its scheduled
' finish, as a TimeSpan. The value comes from the first routing row in the CT database that
' matches the order and work center.
Imports SE0085.dBc
Imports TELNOVIO.StCl
Imports System.Data.Entity

Partial Public Class clsEngineAlsaRex


    ''' <summary>
    ''' If no routing row matches, the function returns its default value, a zero TimeSpan.
    ''' </summary>
    Public Function rtnOrdWOFnStatusByPO(ProdOrderNum As String, WorkCenter As String, Optional CompareTimeNow As Boolean = True) As TimeSpan

        Dim WAEdex As New scOrdSectionsInfo With {.OrdSectsProdNum = ProdOrderNum}

        Using db As New SE0085CTEntities
            ' The entity context's connection string is replaced with _CTConnection before any
            ' query runs.
            db.Database.Connection.ConnectionString = _CTConnection
            ' Routings are reached through order sections, filtered by production number and work
            ' center.
            Dim FinishTimes = (From ol In db.OrderLines Join sc In db.OrdSections On ol.OrderLineId Equals sc.OrderLine.OrderLineId
                  Join rt In db.SectionsRoutings On sc.OrdSectsId Equals rt.OrdSection.OrdSectsId
                   Where sc.OrdSectsProdNum = WAEdex.OrdSectsProdNum And rt.RoutingWorkCenter = WorkCenter
                   Select New With {rt.RoutingSchFinishDt, rt.RoutingActFinishDt})
            If Not FinishTimes Is Nothing Then
                If FinishTimes.Count > 0 Then
                    If CompareTimeNow = True Then
                        ' A scheduled finish of 14:00 checked at 12:30 gives +1:30. A negative
                        ' result means the scheduled time has passed.
                        rtnOrdWOFnStatusByPO = CType(FinishTimes.First.RoutingSchFinishDt - Date.Now, TimeSpan)
                    Else
                        ' A positive result means the step finished before its scheduled time.
                        rtnOrdWOFnStatusByPO = CType(FinishTimes.First.RoutingSchFinishDt - FinishTimes.First.RoutingActFinishDt, TimeSpan)
                    End If
                End If
            End If
            db.Database.Connection.Close()
        End Using

    End Function


End Class
