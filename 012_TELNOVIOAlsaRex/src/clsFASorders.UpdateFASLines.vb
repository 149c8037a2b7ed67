' Inserts or updates the FAS extension row for a single order line and returns an integer status.
' It first looks up OrdFASExt rows by FAS order number. With no match, it finds the order line by
' its four keys and adds a new child row whose due date depends on product line and assembly line.
' With exactly one match, it compares the incoming fields and applies selective updates. Results
' are the SaveChanges count or the codes 32765, 32766 and 32767.
Imports TELNOVIO.StCl
Imports TELNOVIO.dBc

Partial Public Class clsFASorders

    ''' <summary>
    ''' Q2COrders supplies the order-line keys used to locate the parent line. FASOrders supplies
    ''' the values that are stored.
    ''' </summary>
    Public Function UpdateFASLines(ByVal Q2COrders As scOrderData, ByVal FASOrders As scOrdFASExt) As Int32

        Dim RetVal As Int32 = 0                 'Assume FAILURE
        Dim OrdFASExt As OrdFASExt = Nothing

        Using db = New SE0085CTEntities()
            ' The override must happen before the first query runs, because the context only opens
            ' its connection when a query executes.
            db.Database.Connection.ConnectionString = _CTConnection
            Dim query = From f In db.OrdFASExts
                        Where f.FASOrdNbr = FASOrders.FASOrdNbr
                        Select f

            ' Each Count call sends a separate COUNT query to the database.
            If query.Count = 0 Then
                Dim OrderAddr As OrderLine = Nothing
                ' A match requires the order FO plus line number, SL and SS to be equal. If more
                ' than one line matches, neither branch below runs and RetVal stays 0.
                Dim query2 = (From o In db.SEOrders Join l In db.OrderLines On o.OrderId Equals l.SEOrder.OrderId Where o.OrderFO = Q2COrders.OrderFO And l.OrderLineNum = Q2COrders.OrderLineNum And l.OrderLineSL = Q2COrders.OrderLineSL And l.OrderLineSS = Q2COrders.OrderLineSS Select l)   'Is the Order.Line Already in the Database? 

                If query2.Count = 0 Then                    'Q2C Order Line has NOT been downloaded yet ....
                    RetVal = 32766    'Can NOT find Order.Line in the Database .... So, can NOT update it

                ElseIf query2.Count = 1 Then                                                          'Q2C Order Line Located .... Go ahead and Insert the Child OrdFASExt row
                    OrderAddr = query2.First
                    OrdFASExt = New OrdFASExt()
                    OrdFASExt.FASOrdNbr = FASOrders.FASOrdNbr 'update Order FAS Extension
                    ' Each text field is trimmed and then cut to its column width. For example, "
                    ' 221B  " becomes "221B", and longer values keep only their first five
                    ' characters.
                    OrdFASExt.FASAsmblLn = Left(FASOrders.FASAsmblLn.Trim(), 5)
                    OrdFASExt.FASCmplQty = FASOrders.FASCmplQty
                    OrdFASExt.OrdProdLn = Left(FASOrders.OrdProdLn.Trim(), 4)

                    If OrdFASExt.OrdProdLn = "258" Then
                        If OrdFASExt.FASAsmblLn = "221" Then
                            Dim NewDueDate As New TimeSpan(2, 0, 0, 0)
                            OrdFASExt.FASDueDt = CType(OrderAddr.OrderLineAssyStartDt + NewDueDate, Date)
                        ElseIf OrdFASExt.FASAsmblLn = "221B" Then
                            ' Mid counts from 1, so this tests the seventh character of the
                            ' trimmed catalog number. In "ABCDEFR", that character is "R". A
                            ' catalog number shorter than seven characters yields an empty string
                            ' and falls to the else branch.
                            If Mid(Trim(FASOrders.OrdCatlgNbr), 7, 1) = "R" Then ' Returnable
                                Dim NewDueDate As New TimeSpan(3, 0, 0, 0)
                                OrdFASExt.FASDueDt = CType(OrderAddr.OrderLineTargetDt - NewDueDate, Date)
                            Else ' non-returnable
                                Dim NewDueDate As New TimeSpan(2, 0, 0, 0)
                                OrdFASExt.FASDueDt = CType(OrderAddr.OrderLineAssyStartDt + NewDueDate, Date)
                            End If
                        Else ' Default
                            OrdFASExt.FASDueDt = FASOrders.FASDueDt

                        End If
                    ElseIf OrdFASExt.OrdProdLn = "279" Then
                        If OrdFASExt.FASAsmblLn = "221" Then
                            Dim NewDueDate As New TimeSpan(2, 0, 0, 0)
                            OrdFASExt.FASDueDt = CType(OrderAddr.OrderLineAssyStartDt + NewDueDate, Date)
                        ElseIf OrdFASExt.FASAsmblLn = "221B" Then
                            If Mid(Trim(FASOrders.OrdCatlgNbr), 7, 1) = "R" Then ' Returnable
                                Dim NewDueDate As New TimeSpan(3, 0, 0, 0)
                                OrdFASExt.FASDueDt = CType(OrderAddr.OrderLineTargetDt - NewDueDate, Date)
                            Else ' non-returnable
                                OrdFASExt.FASDueDt = FASOrders.FASDueDt
                            End If
                        Else
                            OrdFASExt.FASDueDt = FASOrders.FASDueDt
                        End If
                    Else
                        OrdFASExt.FASDueDt = FASOrders.FASDueDt
                    End If

                    OrdFASExt.FASOrdQty = FASOrders.FASOrdQty
                    OrdFASExt.FASPrgrsPnt = FASOrders.FASPrgrsPnt
                    OrdFASExt.FASUnfilledQty = FASOrders.FASUnfilledQty
                    OrdFASExt.FASWorkCtr = Left(FASOrders.FASWorkCtr.Trim(), 10)
                    OrdFASExt.OrdCatlgNbr = Left(FASOrders.OrdCatlgNbr.Trim(), 25)
                    OrdFASExt.OrdCdDesc = Left(FASOrders.OrdCdDesc.Trim(), 50)
                    OrdFASExt.OrdMfgPartNbr = Left(FASOrders.OrdMfgPartNbr.Trim(), 15)
                    ' Adding the row through the order line's collection links it to that line, so
                    ' SaveChanges inserts it as a child.
                    OrderAddr.OrdFASExts.Add(OrdFASExt)
                    RetVal = db.SaveChanges()                      'This could fail for a variety of reasons ... But, at this point we don't care all that much WHY .... we just did it
                End If
            ElseIf query.Count() = 1 Then            'Order Number already Present
                OrdFASExt = query.First

                ' Despite its name, changes is True only when every compared field already
                ' matches. Incoming strings are compared before trimming, so padded input never
                ' counts as equal to a stored trimmed value.
                Dim changes As Boolean? = (OrdFASExt.FASCmplQty = FASOrders.FASCmplQty) And (OrdFASExt.FASOrdNbr = FASOrders.FASOrdNbr And OrdFASExt.FASAsmblLn = FASOrders.FASAsmblLn)

                changes = changes And (OrdFASExt.FASDueDt = FASOrders.FASDueDt)

                changes = changes And (OrdFASExt.FASOrdQty = FASOrders.FASOrdQty)
                changes = changes And (OrdFASExt.FASPrgrsPnt = FASOrders.FASPrgrsPnt)
                changes = changes And (OrdFASExt.FASUnfilledQty = FASOrders.FASUnfilledQty)
                changes = changes And (OrdFASExt.FASWorkCtr = FASOrders.FASWorkCtr)
                changes = changes And (OrdFASExt.OrdCatlgNbr = FASOrders.OrdCatlgNbr)
                changes = changes And (OrdFASExt.OrdCdDesc = FASOrders.OrdCdDesc)
                changes = changes And (OrdFASExt.OrdMfgPartNbr = FASOrders.OrdMfgPartNbr)
                changes = changes And (OrdFASExt.OrdProdLn = FASOrders.OrdProdLn)

                If Not changes Then

                    OrdFASExt.FASAsmblLn = Left(FASOrders.FASAsmblLn.Trim(), 5)

                    ' Completed and unfilled quantities are taken only while the stored completed
                    ' quantity is 0. After that, they are no longer replaced from input.
                    If OrdFASExt.FASCmplQty = 0 Then
                        OrdFASExt.FASCmplQty = FASOrders.FASCmplQty
                        OrdFASExt.FASUnfilledQty = FASOrders.FASUnfilledQty
                    End If

                    ' The stored due date is replaced only while it still equals 1901-01-01. Any
                    ' other stored date, including one computed at insert, is kept.
                    If OrdFASExt.FASDueDt = "1901-01-01" Then
                        OrdFASExt.FASDueDt = FASOrders.FASDueDt
                    End If

                    ' The progress point only moves forward, and the description changes together
                    ' with it. An incoming value of 3 against a stored 5 leaves both fields
                    ' unchanged.
                    If FASOrders.FASPrgrsPnt > OrdFASExt.FASPrgrsPnt Then
                        OrdFASExt.FASPrgrsPnt = FASOrders.FASPrgrsPnt
                        OrdFASExt.OrdCdDesc = Left(FASOrders.OrdCdDesc.Trim(), 50)
                    End If

                    If OrdFASExt.OrdCatlgNbr.Length = 0 Then OrdFASExt.OrdCatlgNbr = FASOrders.OrdCatlgNbr

                    ' These fields are always overwritten with the incoming values.
                    OrdFASExt.FASOrdQty = FASOrders.FASOrdQty
                    OrdFASExt.FASWorkCtr = Left(FASOrders.FASWorkCtr.Trim(), 10)
                    OrdFASExt.OrdCatlgNbr = Left(FASOrders.OrdCatlgNbr.Trim(), 25)
                    OrdFASExt.OrdMfgPartNbr = Left(FASOrders.OrdMfgPartNbr.Trim(), 15)
                    OrdFASExt.OrdProdLn = Left(FASOrders.OrdProdLn, 4)
                    RetVal = db.SaveChanges()                      'This could fail for a variety of reasons
                Else
                    RetVal = 32765    'Record passed matched the stored record - nothing changed
                End If
            Else
                RetVal = 32767          'Error .... count returned anything other than 0 or 1
            End If

            ' The connection is closed explicitly before the Using block disposes the context.
            db.Database.Connection.Close()
        End Using
        Return (RetVal)
    End Function

End Class
