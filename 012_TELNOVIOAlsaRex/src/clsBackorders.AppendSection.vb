' Imports one backorder record into the MES database. It first checks that the assembly line
' exists exactly once, then finds or creates the order by its order number, then finds or creates
' the order line. The order and assembly line found in the earlier steps become the parents of a
' new order line, so the steps must run in this order. A lookup that finds nothing where a row is
' required, or finds several rows, shows a message box and leaves the sub. Each stage saves on its
' own, so rows saved before an abort stay in the database.
Imports Microsoft.VisualBasic.FileIO.FileSystem

Partial Public Class clsBackorders


    ''' <summary>
    ''' Expects AssemblyLine.LevelId, OrderFO and the line keys to be filled. For a new line,
    ''' OrdSectsCnt sets how many sections are created. For an existing line, OrdSectsNum picks the
    ''' one section to ensure.
    ''' </summary>
    Public Sub AppendSection(BackOrders As StCl.scOrderImportInfo)

        Dim iSectNum As Integer
        ' The context is disposed at End Using, which also happens on every Exit Sub path below.
        Using _1QMSMESdB As New SE0085CTEntities
            ' The connection string is replaced before any query runs, so every query and save
            ' goes to the database named by _CTConnection.
            _1QMSMESdB.Database.Connection.ConnectionString = _CTConnection
            'Find Assembly Line object data
            Dim al As T2DS_FIT.AssemblyLine = Nothing
            ' Because of the inner join with SEPlants, an assembly line without a matching plant
            ' counts as not found and aborts the import.
            Dim alm = (From p In _1QMSMESdB.SEPlants Join a
                       In _1QMSMESdB.AssemblyLines On p.SEPlantId Equals a.SEPlant.SEPlantId
                       Where a.AssemLineId = BackOrders.AssemblyLine.LevelId
                       Select a)
            ' Each Count call runs the query against the database, and First on the next path runs
            ' it again.
            If alm.Count = 0 Then
                MsgBox("Error loading Assembly Line data, aborting MES import for AssemblyLineId; " & BackOrders.AssemblyLine.LevelId, MsgBoxStyle.Information, "ONE QMS MES Import Error - E0001")
                Exit Sub
            ElseIf alm.Count = 1 Then
                Try
                    al = alm.First
                Catch ex As Exception
                    MsgBox("Error loading MES Order data, aborting MES import for AssemblyLineId; " & BackOrders.AssemblyLine.LevelId, MsgBoxStyle.Information, "ONE QMS MES Import Error - E0001")
                    Exit Sub
                End Try
            Else
                MsgBox("Multiple AssemblyLine Ids found, aborting MES import for AssemblyLineId; " & BackOrders.AssemblyLine.LevelId, MsgBoxStyle.Information, "ONE QMS MES Import Error - E0001")
                Exit Sub
            End If
            'Find or Create Order Record
            Dim ord As T2DS_FIT.SEOrder = Nothing
            Dim som = (From o In _1QMSMESdB.SEOrders
                      Where o.OrderFO = BackOrders.OrderFO
                      Select o)
            If som.Count = 0 Then
                'create new Order object
                ord = New T2DS_FIT.SEOrder
                ord.OrderFO = BackOrders.OrderFO
                ord.OrderJobName = BackOrders.OrderJobName
                ord.OrderPurchaser = BackOrders.OrderPurchaser
                _1QMSMESdB.SEOrders.Add(ord)
                ' The new order is saved at once, so it stays in the database even if a later step
                ' aborts.
                _1QMSMESdB.SaveChanges()
            ElseIf som.Count = 1 Then
                Dim bOrdChng As Boolean
                Try
                    ord = som.First
                    bOrdChng = False
                    ' Stored values are only replaced by incoming values longer than one
                    ' character. For example, if the purchaser differs but arrives as "X", only
                    ' the job name can be updated, and nothing is saved if neither qualifies.
                    If ord.OrderJobName <> BackOrders.OrderJobName Or ord.OrderPurchaser <> BackOrders.OrderPurchaser Then
                        If BackOrders.OrderJobName.Length > 1 Then
                            ord.OrderJobName = BackOrders.OrderJobName
                            bOrdChng = True
                        End If
                        If BackOrders.OrderPurchaser.Length > 1 Then
                            ord.OrderPurchaser = BackOrders.OrderPurchaser
                            bOrdChng = True
                        End If
                        If bOrdChng = True Then
                            _1QMSMESdB.SaveChanges()
                        End If
                    End If
                Catch ex As Exception
                    MsgBox("Error loading MES Order data, aborting MES import for Order; " & BackOrders.OrderFO, MsgBoxStyle.Information, "ONE QMS MES Import Error - E0001")
                    Exit Sub
                End Try
            Else
                MsgBox("Multiple Order numbers found, aborting MES import for Order; " & BackOrders.OrderFO, MsgBoxStyle.Information, "ONE QMS MES Import Error - E0001")
                Exit Sub
            End If
            'Find Order Line record
            Dim ol As T2DS_FIT.OrderLine = Nothing
            ' All four keys must match: order number, line number, SL and SS.
            Dim ooLm = (From o In _1QMSMESdB.SEOrders
                        Join l In _1QMSMESdB.OrderLines
                        On o.OrderId Equals l.SEOrder.OrderId
                        Where o.OrderFO = BackOrders.OrderFO And l.OrderLineNum = BackOrders.OrderLineNum And
                            l.OrderLineSL = BackOrders.OrderLineSL And l.OrderLineSS = BackOrders.OrderLineSS
                        Select l)
            If ooLm.Count = 0 Then
                'create new Order Line object
                ol = New T2DS_FIT.OrderLine
                ol.OrderLineNum = BackOrders.OrderLineNum
                ol.OrderLineQty = BackOrders.OrderLineQty
                ol.OrderLineShipDt = BackOrders.OrderLineShipDt
                ol.OrderLineShipped = BackOrders.OrderLineShipped
                ol.OrderLineShippedDt = BackOrders.OrderLineShippedDt
                ol.OrderLineSL = BackOrders.OrderLineSL
                ol.OrderLineSS = BackOrders.OrderLineSS
                ol.OrderLineTargetDt = BackOrders.OrderLineTargetDt
                ol.OrderLineAssyStartDt = BackOrders.OrderLineOrgAssyStDt
                ' Adding the line to both collections links it to the order and to the assembly
                ' line found above.
                ord.OrderLines.Add(ol)
                al.OrderLines.Add(ol)
                ' Sections are numbered 1 through OrdSectsCnt. When the count is zero or less, the
                ' loop does not run and the line gets no sections.
                For iSectNum = 1 To BackOrders.OrdSectsCnt
                    Dim s As T2DS_FIT.OrdSection = Nothing
                    s = New T2DS_FIT.OrdSection
                    s.OrdSectsNum = iSectNum
                    ol.OrdSections.Add(s)
                Next
                ' A single save writes the new line together with all its sections.
                _1QMSMESdB.SaveChanges()
            ElseIf ooLm.Count = 1 Then
                Try
                    ol = ooLm.First
                    ' Looks for the section numbered OrdSectsNum under the matched line, using the
                    ' same four keys.
                    Dim osm = (From o In _1QMSMESdB.SEOrders
                               Join l In _1QMSMESdB.OrderLines
                               On o.OrderId Equals l.SEOrder.OrderId
                               Join s In _1QMSMESdB.OrdSections
                               On l.OrderLineId Equals s.OrderLine.OrderLineId
                               Where o.OrderFO = BackOrders.OrderFO And l.OrderLineNum = BackOrders.OrderLineNum And
                                   l.OrderLineSL = BackOrders.OrderLineSL And l.OrderLineSS = BackOrders.OrderLineSS And
                                   s.OrdSectsNum = BackOrders.OrdSectsNum
                               Select s)
                    ' Only a missing section is created. If one or more sections already match,
                    ' nothing is changed.
                    If osm.Count = 0 Then
                        'create new Ord Section object
                        Dim OSect As T2DS_FIT.OrdSection = Nothing
                        OSect = New T2DS_FIT.OrdSection
                        OSect.OrdSectsNum = BackOrders.OrdSectsNum
                        ' A new section starts with a ship split of 0, and all five of its date
                        ' fields are set to the same fixed date string.
                        OSect.OrdSectShipSpt = 0
                        OSect.OrdSectsRelMfg = "01/01/1901"
                        OSect.OrdSectsRelSchDt = "01/01/1901"
                        OSect.OrdSectsRelActDt = "01/01/1901"
                        OSect.OrdSectsFabSchDt = "01/01/1901"
                        OSect.OrdSectsFabActDt = "01/01/1901"
                        ol.OrdSections.Add(OSect)
                        _1QMSMESdB.SaveChanges()
                    End If
                Catch ex As Exception
                    MsgBox("Error importing data, aborting MES import for Order; " & BackOrders.OrderFO, MsgBoxStyle.Information, "ONE QMS MES Import Error - E0001")
                    Exit Sub
                End Try
            Else
                ' Reached when more than one order line matches the four keys.
                MsgBox("Multiple Order numbers found, aborting MES import for Order; " & BackOrders.OrderFO, MsgBoxStyle.Information, "ONE QMS MES Import Error - E0001")
                Exit Sub
            End If
            _1QMSMESdB.Database.Connection.Close()
        End Using

    End Sub


End Class
