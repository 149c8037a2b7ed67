' Looks up a single order line by the order's FO value and the line's number, SL and SS, and
' returns its order and line fields with a count of its sections. A second query then resolves the
' database id of one section on that line, but only when the caller asks for a section number.
' Both queries share one context and connection string.
Imports TELNOVIO.StCl
Imports SE0085.dBc

Partial Public Class clsBackorders


    ''' <summary>
    ''' The argument is only read. The result starts as a new object, so the caller gets that
    ''' unfilled object back unless exactly one line matches.
    ''' </summary>
    Public Function LoadSection(ByVal BackOrders As scOrderImportInfo) As scOrderImportInfo

        Dim ostLoad As New scOrderImportInfo
        Dim ostRet As New scOrderImportInfo
        ostLoad = BackOrders
        Using ctx1 As New SE0085CTEntities
            ' The connection string is set before the first query runs, so both lookups use
            ' _CTConnection.
            ctx1.Database.Connection.ConnectionString = _CTConnection
            Dim dbObj = From o In ctx1.SEOrders
                         Join l In ctx1.OrderLines On o.OrderId Equals l.SEOrder.OrderId
                         Group Join s In ctx1.OrdSections On l.OrderLineId Equals s.OrderLine.OrderLineId Into st = Group
                         Where o.OrderFO = ostLoad.OrderFO And
                           l.OrderLineNum = ostLoad.OrderLineNum And
                           l.OrderLineSL = ostLoad.OrderLineSL And
                           l.OrderLineSS = ostLoad.OrderLineSS
                         Select New scOrderImportInfo With
                        {
                            .OrderId = o.OrderId,
                            .OrderFO = o.OrderFO,
                            .OrderJobName = o.OrderJobName,
                            .OrderPurchaser = o.OrderPurchaser,
                            .OrderLineId = l.OrderLineId,
                            .OrderLineNum = l.OrderLineNum,
                            .OrderLineQty = l.OrderLineQty,
                            .OrderLineShipDt = l.OrderLineShipDt,
                            .OrderLineShipped = l.OrderLineShipped,
                            .OrderLineShippedDt = l.OrderLineShippedDt,
                            .OrderLineSL = l.OrderLineSL,
                            .OrderLineSS = l.OrderLineSS,
                            .OrderLineTargetDt = l.OrderLineTargetDt,
                            .OrdSectsCnt = st.Count
                        }
            ' Count runs the query. With zero matches, or with two or more (duplicate FO/line
            ' keys, say), nothing below runs and the empty object is returned.
            If dbObj.Count() = 1 Then
                ostRet = dbObj.First
                ' A section number of 0 or less means no section was requested, so the section id
                ' and number are cleared.
                If ostLoad.OrdSectsNum > 0 Then
                    Dim dbObjSec = From o In ctx1.SEOrders
                        Join l In ctx1.OrderLines On o.OrderId Equals l.SEOrder.OrderId
                        Join s In ctx1.OrdSections On l.OrderLineId Equals s.OrderLine.OrderLineId
                        Where o.OrderId = ostRet.OrderId And
                                    l.OrderLineId = ostRet.OrderLineId And
                                   s.OrdSectsNum = ostLoad.OrdSectsNum
                        Select s.OrdSectsId
                    ' The section number must match exactly one section on this line. If it
                    ' matches none or several, both section fields are reset to 0, which marks the
                    ' section as unresolved.
                    If dbObjSec.Count = 1 Then
                        ostRet.OrdSectsId = dbObjSec.First
                        ostRet.OrdSectsNum = ostLoad.OrdSectsNum
                    Else
                        ostRet.OrdSectsId = 0
                        ostRet.OrdSectsNum = 0
                    End If
                Else
                    ostRet.OrdSectsId = 0
                    ostRet.OrdSectsNum = 0

                End If
            End If
            ctx1.Database.Connection.Close()
        End Using
        ' buffer back up the constructed object
        LoadSection = ostRet
    End Function

End Class
