' Imports one assembly's MES routing, and the routings of the other production orders on the same
' order, into the order-tracking database through an Entity Framework context. The first list
' entry supplies the keys for the assembly line, order, order line and first production order.
' Each of these is reused when exactly one match exists and created when none does; when several
' match, the import stops with a log message. Every entry then becomes a new routing row under the
' section for its production order. Changes are saved each time the production order number
' changes and once more at the end.
Imports TELNOVIO.dBc



Partial Public Class clsEngineMES

    ''' <summary>
    ''' scMesOrders must hold at least one scMESOrderInfo, because element 0 supplies the header
    ''' keys and an empty list throws before any database work. Entries should be grouped by
    ''' production order number, since a new section is detected only by comparing each entry with
    ''' the previous production number.
    ''' </summary>
    Public Sub InsertMESLines(ByVal scMesOrders As ArrayList)
        ' Returns without importing anything once the current date is later than the fixed cutoff.
        If Date.Today > CDate("8/8/2016") Then Exit Sub
        'scMesOrders holds a collection of an individual assemblies routing as well as the other assemblies on the order 
        Dim wrkOrder As scMESOrderInfo = New scMESOrderInfo
        ' Element 0 also names the first production order, so the section resolved below is the
        ' one its routing rows join on the first pass of the loop.
        wrkOrder = scMesOrders(0)
        Dim thisAsmsLine As AssemblyLine = Nothing

        Using dbcontext As New SE0085CTEntities()

            ' Set before any query below runs, so every lookup and save goes through
            ' _CTConnection.
            dbcontext.Database.Connection.ConnectionString = _CTConnection

            'Try to find the Assembly Line for the new Order. If it doesn't exist, log a message and bail out
            Dim assmLineQuery = From p In dbcontext.SEPlants _
                                Join a In dbcontext.AssemblyLines On p.SEPlantId Equals a.SEPlant.SEPlantId _
                                Where a.AssemLineId = wrkOrder.AssemblyLineId _
                                Select a

            ' Exactly one assembly line must match. Finding none or several both abort with the
            ' same message, and nothing is written.
            If assmLineQuery.Count = 0 Then
                Call lcLogWriter.logData("Error loading Assembly Line data, aborting MES import for AssemblyLineId; " & wrkOrder.AssemblyLineId)
                Exit Sub
            ElseIf assmLineQuery.Count = 1 Then
                Try
                    thisAsmsLine = assmLineQuery.First
                Catch ex As Exception
                    Call lcLogWriter.logData("Error loading Assembly Line data, aborting MES import for AssemblyLineId; " & wrkOrder.AssemblyLineId)
                    Exit Sub
                End Try
            Else
                Call lcLogWriter.logData("Error loading Assembly Line data, aborting MES import for AssemblyLineId; " & wrkOrder.AssemblyLineId)
                Exit Sub
            End If

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            'Try to find the order in our order table
            Dim thisOrder As SEOrder = Nothing

            ' Orders are matched by OrderFO alone. A new order is only added to the context here
            ' and is not written until the first SaveChanges further down.
            Dim ordrquery = From o In dbcontext.SEOrders _
                            Where o.OrderFO = wrkOrder.OrderFO _
                            Select o

            If ordrquery.Count = 0 Then
                thisOrder = New SEOrder
                thisOrder.OrderFO = wrkOrder.OrderFO
                dbcontext.SEOrders.Add(thisOrder)
            ElseIf ordrquery.Count = 1 Then
                Try
                    thisOrder = ordrquery.First
                Catch ex As Exception
                    Call lcLogWriter.logData("Error loading MES Order data, aborting MES import for Order; " & wrkOrder.OrderFO)
                    Exit Sub
                End Try
            Else
                Call lcLogWriter.logData("Multiple Order numbers found, aborting MES import for Order; " & wrkOrder.OrderFO)
                Exit Sub
            End If

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            'Now we find the order line

            Dim thisOrderLine As OrderLine = Nothing

            ' The join runs against the database, where an order added just above is not yet
            ' stored, so for a new order this finds no line and one is created.
            Dim lneQuery = From o In dbcontext.SEOrders _
                           Join l In dbcontext.OrderLines On o.OrderId Equals l.SEOrder.OrderId _
                           Where o.OrderFO = wrkOrder.OrderFO And l.OrderLineNum = wrkOrder.OrderLineNum And l.OrderLineSL = wrkOrder.OrderLineSL And l.OrderLineSS = wrkOrder.OrderLineSS _
                           Select l

            If lneQuery.Count = 0 Then
                thisOrderLine = New OrderLine
                thisOrderLine.OrderLineNum = wrkOrder.OrderLineNum
                thisOrderLine.OrderLineQty = wrkOrder.OrderLineQty
                thisOrderLine.OrderLineShipDt = wrkOrder.OrderLineShipDt
                thisOrderLine.OrderLineShipped = wrkOrder.OrderLineShipped
                thisOrderLine.OrderLineShippedDt = wrkOrder.OrderLineShippedDt
                thisOrderLine.OrderLineSL = wrkOrder.OrderLineSL
                thisOrderLine.OrderLineSS = wrkOrder.OrderLineSS
                thisOrderLine.OrderLineTargetDt = wrkOrder.OrderLineTargetDt
                ' The new line is added to both the order's and the assembly line's collections,
                ' which gives it both parent links when it is saved.
                thisOrder.OrderLines.Add(thisOrderLine)
                thisAsmsLine.OrderLines.Add(thisOrderLine)
                Call lcLogWriter.logData("Added Line " & thisOrderLine.SEOrder.OrderFO & "-" & thisOrderLine.OrderLineNum & "-" & thisOrderLine.OrderLineSL & "-" & thisOrderLine.OrderLineSS)
            ElseIf lneQuery.Count = 1 Then

                ' An existing line is reused as stored, and the quantity and dates in wrkOrder are
                ' not copied onto it.
                Try
                    thisOrderLine = lneQuery.First
                Catch ex As Exception
                    Call lcLogWriter.logData("Error importing data, aborting MES import for Order; " & wrkOrder.OrderFO)
                    Exit Sub
                End Try
            Else
                Call lcLogWriter.logData("Multiple Order numbers found, aborting MES import for Order; " & wrkOrder.OrderFO)
                Exit Sub
            End If

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            'Now we look for the Section / Production Order
            Dim thisSection As OrdSection = Nothing
            Dim currSectionId As String

            currSectionId = wrkOrder.OrdSectsProdNum

            ' Sections are matched on production number only, so an existing section is reused
            ' under whatever order line it already belongs to.
            Dim sctnQuery = From s In dbcontext.OrdSections _
                            Where s.OrdSectsProdNum = wrkOrder.OrdSectsProdNum _
                            Select s

            If sctnQuery.Count = 0 Then
                thisSection = New OrdSection
                ' Left keeps at most 15 characters. For example, a 20-character value stores its
                ' first 15, and a shorter value is stored whole.
                thisSection.OrdSectsCryptRt = Left(wrkOrder.OrdSectsCryptRt, 15)
                thisSection.OrdSectsCurrWorkCtr = wrkOrder.OrdSectsCurrWorkCtr
                thisSection.OrdSectShipSpt = wrkOrder.OrdShipSplt
                thisSection.OrdSectsNum = wrkOrder.OrdSectsNum
                thisSection.OrdSectsProdNum = wrkOrder.OrdSectsProdNum
                ' All five new date fields start at the same fixed date rather than being left
                ' empty.
                thisSection.OrdSectsRelMfg = CDate("01/01/1901")
                thisSection.OrdSectsFabSchDt = CDate("01/01/1901")
                thisSection.OrdSectsFabActDt = CDate("01/01/1901")
                thisSection.OrdSectsRelSchDt = CDate("01/01/1901")
                thisSection.OrdSectsRelActDt = CDate("01/01/1901")
                thisOrderLine.OrdSections.Add(thisSection)
                Call lcLogWriter.logData("Added Section " & thisSection.OrdSectsProdNum)
            ElseIf sctnQuery.Count = 1 Then
                Try
                    thisSection = sctnQuery.First
                Catch ex As Exception
                    Call lcLogWriter.logData("Error importing data, aborting MES import for Production Order; " & wrkOrder.OrdSectsProdNum)
                    Exit Sub
                End Try
            Else
                Call lcLogWriter.logData("Multiple Order numbers found, aborting MES import for Production Order; " & wrkOrder.OrdSectsProdNum)
                Exit Sub
            End If
            ' This value makes the first loop pass adopt element 0's production number without
            ' saving or looking up again, since thisSection already holds that section.
            currSectionId = "Initialize"

            'Now we write out the routing info received, and find any other Orders from this Sales Order and Line Number and do the same for those.
            Dim mySectionsRouting As SectionsRouting = Nothing

            ' Example: production numbers A, A, B, A give A two routings. B then triggers a save
            ' and a lookup and gets one routing. The second switch saves again, and its lookup
            ' finds the stored A, which receives the fourth routing.
            For Each ordredLine As scMESOrderInfo In scMesOrders

                If currSectionId <> ordredLine.OrdSectsProdNum Then
                    If currSectionId = "Initialize" Then
                        currSectionId = ordredLine.OrdSectsProdNum
                    Else

                        '****We have just gone into a new production order on the sales order, so we have probably just finished previous production order, so save it.
                        Call dbcontext.SaveChanges()
                        '****Now do the new production order.

                        currSectionId = ordredLine.OrdSectsProdNum
                        'Now we look for the Section / Production Order

                        Dim nextSctnQuery = From s In dbcontext.OrdSections _
                                            Where s.OrdSectsProdNum = currSectionId _
                                            Select s

                        ' Changes were saved just before this lookup, so an abort in this branch
                        ' leaves the earlier production orders and their routings already written.
                        If nextSctnQuery.Count = 0 Then
                            thisSection = New OrdSection
                            ' Built the same way as the first section, but from the current entry
                            ' instead of element 0.
                            thisSection.OrdSectsCryptRt = Left(ordredLine.OrdSectsCryptRt, 15)
                            thisSection.OrdSectsCurrWorkCtr = ordredLine.OrdSectsCurrWorkCtr
                            thisSection.OrdSectShipSpt = ordredLine.OrdShipSplt
                            thisSection.OrdSectsNum = ordredLine.OrdSectsNum
                            thisSection.OrdSectsProdNum = ordredLine.OrdSectsProdNum
                            thisSection.OrdSectsRelMfg = CDate("01/01/1901")
                            thisSection.OrdSectsFabSchDt = CDate("01/01/1901")
                            thisSection.OrdSectsFabActDt = CDate("01/01/1901")
                            thisSection.OrdSectsRelSchDt = CDate("01/01/1901")
                            thisSection.OrdSectsRelActDt = CDate("01/01/1901")
                            thisOrderLine.OrdSections.Add(thisSection)
                            Call lcLogWriter.logData("Added Section " & thisSection.OrdSectsProdNum)
                        ElseIf nextSctnQuery.Count = 1 Then
                            Try
                                thisSection = nextSctnQuery.First
                            Catch ex As Exception
                                Call lcLogWriter.logData("Error importing data, aborting MES import for Production Order; " & wrkOrder.OrdSectsProdNum)
                                Exit Sub
                            End Try
                        Else
                            Call lcLogWriter.logData("Multiple Order numbers found, aborting MES import for Production Order; " & wrkOrder.OrdSectsProdNum)
                            Exit Sub
                        End If


                    End If
                End If
                ' Every entry adds a new routing row. Existing routings on a reused section are
                ' neither matched nor replaced, so importing the same data twice stores it twice.
                mySectionsRouting = New SectionsRouting
                mySectionsRouting.RoutingActFinishDt = ordredLine.RoutingActFinishDt
                mySectionsRouting.RoutingActStartDt = ordredLine.RoutingActStartDt
                mySectionsRouting.RoutingNextWorkCtr = ordredLine.RoutingNextWorkCtr
                mySectionsRouting.RoutingRunTimeMin = ordredLine.RoutingRunTimeMin
                mySectionsRouting.RoutingSchFinishDt = ordredLine.RoutingSchFinishDt
                mySectionsRouting.RoutingSchStartDt = ordredLine.RoutingSchStartDt
                mySectionsRouting.RoutingWorkCenter = ordredLine.RoutingWorkCenter
                mySectionsRouting.RoutingStatusCD = ordredLine.RoutingStatusCD
                ' The queued date is not taken from the input and gets the same fixed date used
                ' for new sections.
                mySectionsRouting.RoutingQueuedDt = CDate("01/01/1901")
                thisSection.SectionsRoutings.Add(mySectionsRouting)
            Next
            ' Writes the last production order's section and routings, plus anything created
            ' earlier that no production-order switch had saved yet.
            Call dbcontext.SaveChanges()
            ' Closes the connection explicitly before the Using block disposes the context.
            Call dbcontext.Database.Connection.Close()
        End Using
    End Sub

End Class
