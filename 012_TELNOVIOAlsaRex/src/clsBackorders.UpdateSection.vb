' Imports one order record into the MES database by walking assembly line, order, order line and,
' optionally, order section, and creating or updating each level in turn. UpdateSection opens a
' context on _CTConnection and requires exactly one matching assembly line. It then adds or
' refreshes the order and its line, saving after each change so later steps work against tracked
' rows. A newly added order line gets its numbered sections and ends the call; an existing line
' goes on to a single-section check when UpdSectData is True. Most outcomes, including aborts on
' zero or duplicate matches, come back as lines appended to the returned text.
Partial Public Class clsBackorders

    ''' <summary>
    ''' Returns "Results:  " followed by one line per step that ran. rc holds the SaveChanges count,
    ''' so a step reads, for example, "1 Order Data Records Added".
    ''' </summary>
    Public Function UpdateSection(ByVal BackOrders As TELNOVIO.StCl.scOrderImportInfo, Optional UpdSectData As Boolean = True) As String
        Dim rc As Integer
        Dim result As String = "Results:  "

        rc = 0

        Dim orderInfo As StCl.scOrderImportInfo
        orderInfo = New StCl.scOrderImportInfo
        ' The instance created just above is replaced at once, so every later read comes from
        ' BackOrders.
        orderInfo = BackOrders

        Using db As New SE0085CTEntities
            ' The connection string is set before any query runs, so every lookup and save below
            ' uses _CTConnection.
            db.Database.Connection.ConnectionString = _CTConnection

            'Check if AssemblyLine Entry Exists
            Dim _alMES As T2DS_FIT.AssemblyLine
            _alMES = Nothing

            ' The join to SEPlants means only assembly lines linked to a plant can match LevelId.
            ' Each Count call below runs the query against the database.
            Dim qal = From p In db.SEPlants Join a In db.AssemblyLines On p.SEPlantId Equals a.SEPlant.SEPlantId Where a.AssemLineId = orderInfo.AssemblyLine.LevelId Select a

            If qal.Count = 0 Then
                ' Only this abort also shows a modal message box, which blocks until the user
                ' dismisses it.
                MsgBox("Error loading Assembly Line data, aborting MES import for AssemblyLineId; " & orderInfo.AssemblyLine.LevelId, MsgBoxStyle.Information, "ONE QMS MES Import Error - E0001")
                result += "Error loading Assembly Line data, aborting MES import for AssemblyLineId; " & orderInfo.AssemblyLine.LevelId & vbCrLf
                UpdateSection = result
                Exit Function

            ElseIf qal.Count = 1 Then
                Try
                    ' _alMES is used later only when a new order line must be attached to it.
                    _alMES = qal.First
                Catch ex As Exception
                    result += "Error loading MES Order data, aborting MES import for AssemblyLineId; " & orderInfo.AssemblyLine.LevelId & vbCrLf
                    UpdateSection = result
                    Exit Function
                End Try
            Else
                'Error, multiple AssemblyLine Ids found. Do NOT add!!
                result += "Multiple AssemblyLine Ids found, aborting MES import for AssemblyLineId; " & orderInfo.AssemblyLine.LevelId & vbCrLf
                UpdateSection = result
                Exit Function
            End If

            'Check if Order Exists
            Dim _orderMES As T2DS_FIT.SEOrder
            _orderMES = Nothing

            Dim qo = From o In db.SEOrders Where o.OrderId = orderInfo.OrderId Select o

            If qo.Count = 0 Then
                'Add Order
                _orderMES = New T2DS_FIT.SEOrder
                _orderMES.OrderFO = orderInfo.OrderFO
                _orderMES.OrderJobName = orderInfo.OrderJobName
                _orderMES.OrderPurchaser = orderInfo.OrderPurchaser
                db.SEOrders.Add(_orderMES)

                rc = db.SaveChanges()

                result += rc & " Order Data Records Added" & vbCrLf
            ElseIf qo.Count = 1 Then
                'Check for value changes & update if true
                Try
                    _orderMES = qo.First
                    Dim _updated As Boolean = False
                    ' A differing value is copied only if its incoming length is over one
                    ' character. For example, with incoming job name "X" and the purchaser
                    ' unchanged, the job name is kept, but the purchaser is reassigned its same
                    ' value and a save still runs. A Nothing string makes Length throw, which the
                    ' Catch turns into an abort line.
                    If Not (_orderMES.OrderJobName = orderInfo.OrderJobName And _orderMES.OrderPurchaser = orderInfo.OrderPurchaser) Then
                        'Update or add data
                        If orderInfo.OrderJobName.Length > 1 Then
                            _orderMES.OrderJobName = orderInfo.OrderJobName
                            _updated = True
                        End If
                        If orderInfo.OrderPurchaser.Length > 1 Then
                            _orderMES.OrderPurchaser = orderInfo.OrderPurchaser
                            _updated = True
                        End If

                        If _updated = True Then
                            rc = db.SaveChanges()
                            result += rc & " Order Data Records Updated" & vbCrLf
                        End If
                    End If
                Catch ex As Exception
                    result += "Error loading MES Order data, aborting MES import for Order; " & orderInfo.OrderFO & vbCrLf
                    UpdateSection = result
                    Exit Function
                End Try
            Else
                'Error, multiple order numbers found. Do NOT add!!
                result += "Multiple Order numbers found, aborting MES import for Order; " & orderInfo.OrderFO & vbCrLf
                UpdateSection = result
                Exit Function
            End If


            'Check if OrderLine Exists
            Dim _orderlineMES As T2DS_FIT.OrderLine
            _orderlineMES = Nothing
            ' The line is matched by OrderLineId, but only under the order whose OrderId equals
            ' the input's.
            Dim qorderline = From o In db.SEOrders Join l In db.OrderLines On o.OrderId Equals l.SEOrder.OrderId Where o.OrderId = orderInfo.OrderId And l.OrderLineId = orderInfo.OrderLineId Select l

            If qorderline.Count = 0 Then
                'Add OrderLine
                _orderlineMES = New T2DS_FIT.OrderLine
                _orderlineMES.OrderLineNum = orderInfo.OrderLineNum
                _orderlineMES.OrderLineQty = orderInfo.OrderLineQty
                _orderlineMES.OrderLineShipDt = orderInfo.OrderLineShipDt
                _orderlineMES.OrderLineShipped = orderInfo.OrderLineShipped
                _orderlineMES.OrderLineShippedDt = orderInfo.OrderLineShippedDt
                _orderlineMES.OrderLineSL = orderInfo.OrderLineSL
                _orderlineMES.OrderLineSS = orderInfo.OrderLineSS
                _orderlineMES.OrderLineTargetDt = orderInfo.OrderLineTargetDt
                _orderlineMES.OrderLineAssyStartDt = orderInfo.OrderLineOrgAssyStDt

                ' Adding the line to both parents' collections links it to the order and the
                ' assembly line. Both entities come from the branches above.
                _orderMES.OrderLines.Add(_orderlineMES)
                _alMES.OrderLines.Add(_orderlineMES)

                'Add Order Sections
                For x = 1 To orderInfo.OrdSectsCnt
                    Dim os As T2DS_FIT.OrdSection = Nothing
                    os = New T2DS_FIT.OrdSection
                    os.OrdSectsNum = x
                    _orderlineMES.OrdSections.Add(os)
                Next

                ' One save writes the line and its sections together, so rc covers both. The
                ' function then returns without running the section check below.
                rc = db.SaveChanges()
                result += rc & " Order Line/Section Records Added" & vbCrLf
                UpdateSection = result
                Exit Function

            ElseIf qorderline.Count = 1 Then
                'Check for value changes & update if true
                _orderlineMES = qorderline.First

                Dim _qty As Integer = orderInfo.OrderLineQty
                Dim _shipd As Date = orderInfo.OrderLineShipDt
                Dim _shipped As Boolean = orderInfo.OrderLineShipped
                Dim _shippedd As Date = orderInfo.OrderLineShippedDt
                Dim _targetd As Date = orderInfo.OrderLineTargetDt

                ' Every field except the assembly start date is compared. Any difference rewrites
                ' all eight fields in one save, and OrderLineAssyStartDt is never changed on an
                ' existing line.
                If (_orderlineMES.OrderLineQty = _qty AndAlso _orderlineMES.OrderLineNum = orderInfo.OrderLineNum AndAlso _orderlineMES.OrderLineShipDt = _shipd AndAlso _orderlineMES.OrderLineShipped = _shipped AndAlso _orderlineMES.OrderLineShippedDt = _shippedd AndAlso _orderlineMES.OrderLineSL = orderInfo.OrderLineSL AndAlso _orderlineMES.OrderLineSS = orderInfo.OrderLineSS AndAlso _orderlineMES.OrderLineTargetDt = _targetd) = False Then
                    'Update or add data
                    _orderlineMES.OrderLineNum = orderInfo.OrderLineNum
                    _orderlineMES.OrderLineQty = orderInfo.OrderLineQty
                    _orderlineMES.OrderLineShipDt = orderInfo.OrderLineShipDt
                    _orderlineMES.OrderLineShipped = orderInfo.OrderLineShipped
                    _orderlineMES.OrderLineShippedDt = orderInfo.OrderLineShippedDt
                    _orderlineMES.OrderLineSL = orderInfo.OrderLineSL
                    _orderlineMES.OrderLineSS = orderInfo.OrderLineSS
                    _orderlineMES.OrderLineTargetDt = orderInfo.OrderLineTargetDt
                    rc = db.SaveChanges()
                    result += rc & " Orderline Data Records Updated" & vbCrLf
                End If

            Else
                'Error, multiple order numbers found. Do NOT add!!
                result += "Multiple Order numbers found, aborting MES import for Order; " & orderInfo.OrderFO & vbCrLf
                UpdateSection = result
                Exit Function
            End If

            ' This is reached only for an existing order line, since the add branch has already
            ' returned.
            If (UpdSectData) Then

                'Check if Order Section Exists
                Try
                    ' This reruns the order-line query, which matched exactly one row above, so it
                    ' yields the same tracked line.
                    _orderlineMES = qorderline.First

                    ' The section is matched by OrdSectsId within that order and line. More than
                    ' one match falls through with no change and no message.
                    Dim qos = From o In db.SEOrders Join l In db.OrderLines On o.OrderId Equals l.SEOrder.OrderId Join s In db.OrdSections On l.OrderLineId Equals s.OrderLine.OrderLineId Where o.OrderId = orderInfo.OrderId And l.OrderLineId = orderInfo.OrderLineId And s.OrdSectsId = orderInfo.OrdSectsId Select s

                    Dim _SectMES As T2DS_FIT.OrdSection
                    If qos.Count = 0 Then
                        'Add Order Section
                        _SectMES = New T2DS_FIT.OrdSection
                        _SectMES.OrdSectsNum = orderInfo.OrdSectsNum
                        _SectMES.OrdSectShipSpt = 0  '0==TS; 1==Y 
                        ' "01/01/1901" parses to the same date whether the culture reads month or
                        ' day first.
                        _SectMES.OrdSectsRelMfg = CDate("01/01/1901")
                        _SectMES.OrdSectsRelSchDt = CDate("01/01/1901")
                        _SectMES.OrdSectsRelActDt = CDate("01/01/1901")
                        _SectMES.OrdSectsFabSchDt = CDate("01/01/1901")
                        _SectMES.OrdSectsFabActDt = CDate("01/01/1901")
                        _orderlineMES.OrdSections.Add(_SectMES)
                        rc = db.SaveChanges()
                        result += rc & " Order Data Records Added" & vbCrLf
                    ElseIf qos.Count = 1 Then
                        'Check for value changes & update if true
                        _SectMES = qos.First
                        ' Only the section number is compared and updated; the dates and ship
                        ' value are left as stored.
                        If (_SectMES.OrdSectsNum <> orderInfo.OrdSectsNum) Then
                            'Update or add data
                            _SectMES.OrdSectsNum = orderInfo.OrdSectsNum
                            rc = db.SaveChanges()
                            result += rc & " Order section Data Records Updated" & vbCrLf
                        End If
                    End If
                Catch ex As Exception
                    result += "Error importing data, aborting MES import for Order; " & orderInfo.OrderFO & vbCrLf
                    UpdateSection = result
                    Exit Function
                End Try
            End If


            ' The connection is closed before End Using disposes the context.
            db.Database.Connection.Close()
        End Using


        ' The accumulated text is returned on the normal path; each abort above returns it early.
        UpdateSection = result
        Exit Function

    End Function

End Class 'End Class clsBackorders
