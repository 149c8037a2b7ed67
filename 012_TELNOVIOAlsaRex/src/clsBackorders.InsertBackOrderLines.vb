Imports TELNOVIO.StCl

Partial Public Class clsBackorders

    ''' <summary>
    ''' Creates a back-order line that is not in the database yet: the order (found by FO or added),
    ''' the order line on the record's assembly line with its extended dates, and its sections
    ''' (OrdSectsCnt, at least one). An existing line is left as it is. Returns the rows written.
    ''' </summary>
    Public Function InsertBackOrderLines(ByVal BackOrder As scOrderImportInfo) As Integer
        Using db As New SE0085CTEntities
            ' The connection string is set before the first query, so the lookups and the save all
            ' use _CTConnection.
            db.Database.Connection.ConnectionString = _CTConnection

            ' Without a matching assembly line the new line would have no line to attach to, so
            ' the method logs the record and returns 0 before anything is added.
            Dim al = db.AssemblyLines.Where(Function(a) a.AssemLineId = BackOrder.AssemblyLine.LevelId).FirstOrDefault
            If al Is Nothing Then
                lcLogWriter.logData("Assembly line not found, back order not added; " & BackOrder.FOLineSLSS)
                Return 0
            End If

            ' Only the first order with this FO is used; if it is missing, a new order is added
            ' and saved together with its line.
            Dim ord = db.SEOrders.Where(Function(o) o.OrderFO = BackOrder.OrderFO).FirstOrDefault
            If ord Is Nothing Then
                ord = New SEOrder
                ord.OrderFO = BackOrder.OrderFO
                ord.OrderJobName = BackOrder.OrderJobName
                ord.OrderPurchaser = BackOrder.OrderPurchaser
                db.SEOrders.Add(ord)
            Else
                ' The duplicate check runs only for an existing order, matching number, SL and SS
                ' within that order; a new order has no lines to compare.
                Dim exists = db.OrderLines.Any(Function(l) l.OrderId = ord.OrderId And l.OrderLineNum = BackOrder.OrderLineNum And
                                                            l.OrderLineSL = BackOrder.OrderLineSL And l.OrderLineSS = BackOrder.OrderLineSS)
                If exists Then Return 0
            End If

            Dim ol As New OrderLine
            ol.OrderLineNum = BackOrder.OrderLineNum
            ol.OrderLineSL = BackOrder.OrderLineSL
            ol.OrderLineSS = BackOrder.OrderLineSS
            ol.OrderLineQty = BackOrder.OrderLineQty
            ol.OrderLineShipDt = BackOrder.OrderLineShipDt
            ol.OrderLineTargetDt = BackOrder.OrderLineTargetDt
            ol.OrderLineShipped = BackOrder.OrderLineShipped
            ol.OrderLineShippedDt = BackOrder.OrderLineShippedDt
            ol.OrderLineAssyStartDt = BackOrder.OrderLineOrgAssyStDt
            ' Adding the line to both the order and the assembly line links it to both, so the
            ' single SaveChanges writes both keys.
            ord.OrderLines.Add(ol)
            al.OrderLines.Add(ol)

            Dim ext As New OrderLinesExt
            ext.OrderLineNB4Dt = BackOrder.OrderLineNB4Dt
            ext.OrderLineOrgShipDt = BackOrder.OrderLineOrgShipDt
            ' The original and current target dates both start as the record's target date.
            ext.OrderLineOrgTargetDt = BackOrder.OrderLineTargetDt
            ext.OrderLineCurTargetDt = BackOrder.OrderLineTargetDt
            ol.OrderLinesExts.Add(ext)

            ' Math.Max ensures at least one section: an OrdSectsCnt of 0 or less gives section 1
            ' only, and 3 gives sections 1 to 3.
            For x = 1 To Math.Max(1, BackOrder.OrdSectsCnt)
                Dim os As New OrdSection
                os.OrdSectsNum = x
                os.OrdSectShipSpt = 0
                os.OrdSectsRelMfg = CDate("01/01/1901")
                os.OrdSectsRelSchDt = CDate("01/01/1901")
                os.OrdSectsRelActDt = CDate("01/01/1901")
                os.OrdSectsFabSchDt = CDate("01/01/1901")
                os.OrdSectsFabActDt = CDate("01/01/1901")
                ol.OrdSections.Add(os)
            Next

            ' rc counts every entry written; a new order with two sections gives 1 order, 1 line,
            ' 1 extension and 2 sections, so 5.
            Dim rc As Integer = db.SaveChanges()
            lcLogWriter.logData("Back order added; " & BackOrder.FOLineSLSS & " (" & rc & " rows)")
            db.Database.Connection.Close()
            Return rc
        End Using
    End Function

End Class
