' Keeps one FAS extension row (OrdFASExt) in step with a single customer order line found by
' factory order, line number, SL and SS, and returns a numeric status code. The method first finds
' the order line, then looks up FAS rows by FAS order number alone, and either inserts a new row
' with a computed due date or compares the stored row with the incoming one and rewrites the
' fields that moved. The due date follows rules keyed by product line, assembly line and the sixth
' catalog character, and any Saturday or Sunday result is moved back to Friday. A new entity
' context is built for each call, all writes go through one SaveChanges, and the context is
' disposed in the Finally block.
Imports System.Data.SqlClient

Imports TELNOVIO.StCl
Imports SE0085.dBc


Partial Public Class clsFASorders

    ' 1.0.0.1 15.05.15
    ' UpdateFASLinesDueDate
    ' create new OrdFASExt 
    ' Update existing OrdFASExt with due date equal 1901-01-01
    '          create returns 32763,32764,32765,32766,32767, 0 line updated
    '
    Public Function UpdateFASLinesDueDate(ByVal Q2COrders As scOrderData _
     , ByVal FASOrders As scOrdFASExt) As Integer

        ' ret stays 0 when more than one order line matches, and it is reset to 0 when SaveChanges
        ' writes nothing. Otherwise 32763 means an insert was saved, 32764 an update was saved,
        ' 32765 no change, 32766 no order line and 32767 several FAS rows.
        Dim ret As Integer = 0                          ' everything is fine return value

        Dim aOrderLine As OrderLine = Nothing
        ' On the update path AssemblyStartDate holds the due date that is compared with and
        ' written to the stored row, not a start date.
        Dim AssemblyDueDate As Date, AssemblyStartDate As Date

        ' The connection string must be set before the first query opens the connection, so it is
        ' assigned at the top of the Try.
        Dim cntEnt As New SE0085CTEntities
        Try
            cntEnt.Database.Connection.ConnectionString = _CTConnection

            ' The query is deferred, so each Count and First below runs it again against the
            ' database.
            Dim SoaOrder = From o In cntEnt.SEOrders
                           Join l In cntEnt.OrderLines On o.OrderId Equals l.SEOrder.OrderId
                           Where (o.OrderFO = Q2COrders.OrderFO) _
                           And (l.OrderLineNum = Q2COrders.OrderLineNum) _
                           And (l.OrderLineSL = Q2COrders.OrderLineSL) _
                           And (l.OrderLineSS = Q2COrders.OrderLineSS)
                           Select l

            ' check if order is unique
            '
            If SoaOrder.Count = 0 Then          ' we do not have FO,LN,SL,SS 
                ' will use this error for notification now
                ' we need only one number in case of major error
                ret = 32766
            ElseIf SoaOrder.Count = 1 Then
                ' Only exactly one match continues. Two or more matching order lines fall through
                ' the If with ret still 0 and nothing written.
                aOrderLine = SoaOrder.First

                ' insert one line into FAS tables
                Dim FASOrderLine As OrdFASExt = Nothing

                ' check if this exist already
                '
                Dim soaFASLine = From f In cntEnt.OrdFASExts
                                 Where f.FASOrdNbr = FASOrders.FASOrdNbr.Trim
                                 Select f

                ' The lookup ignores the order line and the assembly line. Two stored rows with
                ' the same FAS order number, from any order, end in 32767.
                If soaFASLine.Count = 0 Then
                    FASOrderLine = New OrdFASExt

                    ' Each text field is trimmed and then cut with Left. Left returns the whole
                    ' string when it is shorter, so a 3-character work centre is kept as it is.
                    ' The update branch compares against these same cut forms.
                    FASOrderLine.FASOrdNbr = Left(FASOrders.FASOrdNbr.Trim, 25)
                    FASOrderLine.FASAsmblLn = Left(FASOrders.FASAsmblLn.Trim, 5)
                    FASOrderLine.FASCmplQty = FASOrders.FASCmplQty
                    FASOrderLine.OrdProdLn = Left(FASOrders.OrdProdLn.Trim, 4)
                    FASOrderLine.FASOrdQty = FASOrders.FASOrdQty
                    FASOrderLine.FASPrgrsPnt = FASOrders.FASPrgrsPnt
                    FASOrderLine.FASUnfilledQty = FASOrders.FASUnfilledQty
                    FASOrderLine.FASWorkCtr = Left(FASOrders.FASWorkCtr.Trim, 10)
                    FASOrderLine.OrdCatlgNbr = Left(FASOrders.OrdCatlgNbr.Trim, 34)
                    FASOrderLine.OrdCdDesc = Left(FASOrders.OrdCdDesc.Trim, 50)
                    FASOrderLine.OrdMfgPartNbr = Left(FASOrders.OrdMfgPartNbr.Trim, 15)

                    ' calculate due date I do not want to change Q2C data when inserting the lines
                    ' assembly line 221 due date = assembly start date + 2 days
                    ' assembly line 221B with catalog "R" due date = target complete date - 3 days
                    '
                    If FASOrderLine.OrdProdLn.Trim = "258" Then
                        If FASOrderLine.FASAsmblLn.Trim = "221" Then
                            Dim sDates As New TimeSpan(2, 0, 0, 0)      ' 2 days
                            ' Adding a TimeSpan keeps the time of day. Example: a start on
                            ' Thursday plus 2 days is Saturday, which the weekend step below turns
                            ' into Friday.
                            AssemblyDueDate = CDate(aOrderLine.OrderLineAssyStartDt + sDates)
                        ElseIf FASOrderLine.FASAsmblLn.Trim = "221B" Then
                            ' Mid is 1-based, so position 6 is the sixth character of the catalog
                            ' number; a shorter catalog number gives "" and is not "R".
                            If Mid(FASOrderLine.OrdCatlgNbr, 6, 1) = "R" Then
                                Dim sDates As New TimeSpan(3, 0, 0, 0)      ' 3 days
                                ' Example: a target date on Wednesday minus 3 days is Sunday,
                                ' which the weekend step moves to Friday, 5 days before the
                                ' target.
                                AssemblyDueDate = CDate(aOrderLine.OrderLineTargetDt - sDates)
                            Else
                                Dim sDates As New TimeSpan(2, 0, 0, 0)      ' 2 days
                                AssemblyDueDate = CDate(aOrderLine.OrderLineAssyStartDt + sDates)
                            End If
                        Else
                            AssemblyDueDate = FASOrders.FASDueDt
                        End If
                    ElseIf FASOrderLine.OrdProdLn.Trim = "279" Then
                        If FASOrderLine.FASAsmblLn.Trim = "221" Then
                            Dim sDates As New TimeSpan(2, 0, 0, 0)      ' 2 days
                            AssemblyDueDate = CDate(aOrderLine.OrderLineAssyStartDt + sDates)
                        ElseIf FASOrderLine.FASAsmblLn.Trim = "221B" Then
                            If Mid(FASOrderLine.OrdCatlgNbr, 6, 1) = "R" Then
                                Dim sDates As New TimeSpan(3, 0, 0, 0)      ' 3 days
                                AssemblyDueDate = CDate(aOrderLine.OrderLineTargetDt - sDates)
                            Else
                                AssemblyDueDate = FASOrders.FASDueDt
                            End If
                        Else
                            AssemblyDueDate = FASOrders.FASDueDt
                        End If
                    Else
                        ' Every other product line keeps the incoming date, and it still passes
                        ' through the weekend shift.
                        AssemblyDueDate = FASOrders.FASDueDt
                    End If


                    ' this date couldnot be S/S
                    If AssemblyDueDate.DayOfWeek = DayOfWeek.Saturday Then
                        ' Weekend dates only move back, never forward. Saturday minus 1 and Sunday
                        ' minus 2 both land on Friday.
                        FASOrderLine.FASDueDt = CDate(AssemblyDueDate.AddDays(-1))
                    ElseIf AssemblyDueDate.DayOfWeek = DayOfWeek.Sunday Then
                        FASOrderLine.FASDueDt = CDate(AssemblyDueDate.AddDays(-2))
                    Else
                        FASOrderLine.FASDueDt = CDate(AssemblyDueDate)
                    End If

                    ' The new row is added through the order line's navigation collection, so
                    ' SaveChanges inserts it already linked to that order line.
                    aOrderLine.OrdFASExts.Add(FASOrderLine)


                    ' SaveChanges returns the number of entries written. Zero gives ret 0 rather
                    ' than 32763.
                    If cntEnt.SaveChanges > 0 Then
                        ret = 32763
                    Else
                        ret = 0
                    End If
                ElseIf soaFASLine.Count = 1 Then
                    ' check if somthing has changed if yes set new due date
                    Dim AdjustLine As Boolean = False
                    Dim mFASLine = soaFASLine.First

                    Dim newLine As Boolean = True

                    ' This is three-valued. cCurrentValue is True only when the shipped flag is
                    ' True, and it is Nothing when the flag is Nothing, which never counts as True
                    ' below.
                    Dim aComplete As Boolean? = aOrderLine.OrderLineShipped
                    Dim cCurrentValue As Boolean? = (aComplete = newLine)
                    Dim bIsNewLine? As Boolean
                    ' The shipped check runs only when the Q2C factory order number equals the FAS
                    ' order number after trimming.
                    If (Q2COrders.FactoryOrderOE.Trim <> FASOrders.FASOrdNbr.Trim) Then
                        bIsNewLine = False
                    Else
                        bIsNewLine = cCurrentValue
                    End If
                    If bIsNewLine = True Then
                        ' code for the completed status   ,hmmm >= needed
                        Dim cmplQty As Integer = FASOrders.FASCmplQty
                        Dim lineQty As Integer? = aOrderLine.OrderLineQty
                        ' Example: a shipped line with quantity 10 and a FAS complete quantity of
                        ' 8 gives eql False and lne True, so the line is reopened. If the line
                        ' quantity is Nothing, eql and lne are Nothing and the line stays shipped.
                        Dim eql As Boolean? = (cmplQty = lineQty)
                        Dim lne As Boolean? = Not (eql)

                        If (lne = True) Then
                            aOrderLine.OrderLineShipped = False
                            ' Marking the line as adjusted makes SaveChanges run below even
                            ' when no FAS field changed.
                            aOrderLine.OrderLineShippedDt = "01/01/1901"
                            AdjustLine = True
                        End If
                    End If

                    'Set DueDate
                    AssemblyStartDate = FASOrders.FASDueDt
                    Dim newasm As Boolean = False
                    ' OrdBuildReq comes from the stored row. Nothing or False recomputes the date
                    ' by the rules, using the stored product line, assembly line and catalog
                    ' rather than the incoming ones. True keeps the stored date.
                    Dim bIdCatNbrAsmbl = (mFASLine.OrdBuildReq = newasm)
                    If mFASLine.OrdBuildReq Is Nothing OrElse bIdCatNbrAsmbl = True Then
                        ' These are the same rules as the insert branch, so a change to either
                        ' copy must be matched in the other.
                        If mFASLine.OrdProdLn.Trim = "258" Then
                            If mFASLine.FASAsmblLn.Trim = "221" Then
                                Dim sDates As New TimeSpan(2, 0, 0, 0)      ' 2 days
                                AssemblyDueDate = CDate(aOrderLine.OrderLineAssyStartDt + sDates)
                            ElseIf mFASLine.FASAsmblLn.Trim = "221B" Then
                                If Mid(mFASLine.OrdCatlgNbr, 6, 1) = "R" Then
                                    Dim sDates As New TimeSpan(3, 0, 0, 0)      ' 3 days
                                    AssemblyDueDate = CDate(aOrderLine.OrderLineTargetDt - sDates)
                                Else
                                    Dim sDates As New TimeSpan(2, 0, 0, 0)      ' 2 days
                                    AssemblyDueDate = CDate(aOrderLine.OrderLineAssyStartDt + sDates)
                                End If
                            Else
                                AssemblyDueDate = FASOrders.FASDueDt
                            End If
                        ElseIf mFASLine.OrdProdLn.Trim = "279" Then
                            If mFASLine.FASAsmblLn.Trim = "221" Then
                                Dim sDates As New TimeSpan(2, 0, 0, 0)      ' 2 days
                                AssemblyDueDate = CDate(aOrderLine.OrderLineAssyStartDt + sDates)
                            ElseIf mFASLine.FASAsmblLn.Trim = "221B" Then
                                If Mid(mFASLine.OrdCatlgNbr, 6, 1) = "R" Then
                                    Dim sDates As New TimeSpan(3, 0, 0, 0)      ' 3 days
                                    AssemblyDueDate = CDate(aOrderLine.OrderLineTargetDt - sDates)
                                Else
                                    AssemblyDueDate = FASOrders.FASDueDt
                                End If
                            Else
                                AssemblyDueDate = FASOrders.FASDueDt
                            End If
                        Else
                            AssemblyDueDate = FASOrders.FASDueDt
                        End If

                        ' this date couldnot be S/S
                        If AssemblyDueDate.DayOfWeek = DayOfWeek.Saturday Then
                            ' The weekend-shifted result goes into AssemblyStartDate, which the
                            ' comparison chains and the update use as the new due date.
                            AssemblyStartDate = CDate(AssemblyDueDate.AddDays(-1))
                        ElseIf AssemblyDueDate.DayOfWeek = DayOfWeek.Sunday Then
                            AssemblyStartDate = CDate(AssemblyDueDate.AddDays(-2))
                        Else
                            AssemblyStartDate = CDate(AssemblyDueDate)
                        End If
                    Else
                        ' set new date in 2 cases after Q2C has new date or first initiation of order is made
                        ' 1901-01-01
                        Dim oldDate As Date = "1901-01-01"
                        ' For rows with OrdBuildReq True, a stored date on or before 1901-01-01
                        ' counts as unset and takes the incoming date. A later stored date is
                        ' kept, so incoming dates are ignored, and no weekend shift applies on
                        ' this path.
                        If mFASLine.FASDueDt <= oldDate Then
                            AssemblyStartDate = CDate(FASOrders.FASDueDt)
                        Else
                            AssemblyStartDate = CDate(mFASLine.FASDueDt)
                        End If
                    End If

                    ' few types of changes that we want to track
                    '
                    ' this code is time waste
                    Dim AddLine As Boolean? = mFASLine.FASCmplQty = FASOrders.FASCmplQty
                    ' This first chain compares the raw incoming values with the stored ones. VB's
                    ' And on two Booleans evaluates both sides.
                    Dim chasNumForLines As Boolean = (mFASLine.FASOrdNbr = FASOrders.FASOrdNbr And mFASLine.FASAsmblLn = FASOrders.FASAsmblLn)
                    Dim aSameLine? As Boolean
                    If Not (chasNumForLines) Then
                        aSameLine = False
                    Else
                        aSameLine = AddLine
                    End If
                    ' And on Boolean? follows three-valued rules: False And Nothing is False,
                    ' while True And Nothing is Nothing.
                    Dim bSameLine As Boolean? = aSameLine And (mFASLine.FASDueDt = AssemblyStartDate)
                    Dim cSameLineToChange As Boolean? = bSameLine And (mFASLine.FASOrdQty = FASOrders.FASOrdQty)
                    Dim dSameLineToChange As Boolean? = cSameLineToChange And (mFASLine.FASPrgrsPnt = FASOrders.FASPrgrsPnt)
                    Dim eSameLineToChange As Boolean? = dSameLineToChange And (mFASLine.FASUnfilledQty = FASOrders.FASUnfilledQty)

                    ' From here on, each field that differs forces False whatever came before, and
                    ' an equal field passes the previous value through.
                    Dim bWorkCtr = mFASLine.FASWorkCtr = FASOrders.FASWorkCtr
                    Dim hnewLine? As Boolean
                    If Not (bWorkCtr) Then
                        hnewLine = bWorkCtr
                    Else
                        hnewLine = eSameLineToChange
                    End If
                    Dim iSameLineToChange? As Boolean
                    Dim bCatNbr = (mFASLine.OrdCatlgNbr = FASOrders.OrdCatlgNbr)
                    If Not (bCatNbr) Then
                        iSameLineToChange = False
                    Else
                        iSameLineToChange = hnewLine
                    End If

                    Dim jSameLineToChange? As Boolean
                    Dim bDesc = mFASLine.OrdCdDesc = FASOrders.OrdCdDesc
                    If Not (bDesc) Then
                        jSameLineToChange = False
                    Else
                        jSameLineToChange = iSameLineToChange
                    End If

                    Dim kSameLineToChange? As Boolean
                    Dim bMfgPn = (mFASLine.OrdMfgPartNbr = FASOrders.OrdMfgPartNbr)
                    If Not (bMfgPn) Then
                        kSameLineToChange = False
                    Else
                        kSameLineToChange = jSameLineToChange
                    End If

                    Dim lSameLineToChange? As Boolean
                    Dim bProdLine = mFASLine.OrdProdLn = FASOrders.OrdProdLn
                    If Not (bProdLine) Then
                        lSameLineToChange = False
                    Else
                        lSameLineToChange = kSameLineToChange
                    End If

                    ' The chain above compares raw incoming values with stored values that were
                    ' trimmed and cut, so padding alone makes it fail. The chain below repeats the
                    ' check on the trimmed and cut forms to decide whether fields really changed.
                    ' Both use three-valued Boolean? logic: if no field differs but one comparison
                    ' is Nothing, b_x is Nothing and the block is skipped; 32765 is returned
                    ' unless the shipped flag was reset.
                    Dim b_x = (lSameLineToChange = False)
                    ' The block is entered only when the first chain found at least one
                    ' difference.
                    If (b_x = True) Then
                        ' The second chain leaves out the FAS order number, complete quantity,
                        ' progress point and description. Those fields are handled one by one
                        ' below, or not at all.
                        Dim bProdDate As Boolean? = mFASLine.FASDueDt = AssemblyStartDate
                        Dim bProdX? As Boolean
                        Dim bAsmb = (mFASLine.FASAsmblLn = Left(FASOrders.FASAsmblLn.Trim, 5))
                        If Not (bAsmb) Then
                            bProdX = bAsmb
                        Else
                            bProdX = bProdDate
                        End If

                        Dim bAsmbX As Boolean? = bProdX And (mFASLine.FASUnfilledQty = FASOrders.FASUnfilledQty)

                        Dim bProdLn = (mFASLine.OrdProdLn = Left(FASOrders.OrdProdLn.Trim, 4))
                        Dim bUnfilledX? As Boolean
                        If Not (bProdLn) Then
                            bUnfilledX = bProdLn
                        Else
                            bUnfilledX = bAsmbX
                        End If

                        Dim bOrdQtyX As Boolean? = bUnfilledX And (mFASLine.FASOrdQty = FASOrders.FASOrdQty)

                        Dim bCatlgNbrX? As Boolean
                        Dim bWorkCtrX = (mFASLine.FASWorkCtr = Left(FASOrders.FASWorkCtr.Trim, 10))
                        If Not (bWorkCtrX) Then
                            bCatlgNbrX = bWorkCtrX
                        Else
                            bCatlgNbrX = bOrdQtyX
                        End If
                        Dim gCatlgNbrX? As Boolean
                        Dim bConstCatNbr = (mFASLine.OrdCatlgNbr = Left(FASOrders.OrdCatlgNbr.Trim, 34))
                        If Not (bConstCatNbr) Then
                            gCatlgNbrX = bConstCatNbr
                        Else
                            gCatlgNbrX = bCatlgNbrX
                        End If
                        Dim mMfgPx? As Boolean
                        Dim bMfgPx = (mFASLine.OrdMfgPartNbr = Left(FASOrders.OrdMfgPartNbr.Trim, 15))
                        If Not (bMfgPx) Then
                            mMfgPx = bMfgPx
                        Else
                            mMfgPx = gCatlgNbrX
                        End If

                        ' mMfgPx is False when any of the eight compared fields differs. True or
                        ' Nothing skips the overwrite.
                        Dim b = (mMfgPx = False)
                        If (b = True) Then
                            ' we found one line to update
                            mFASLine.FASAsmblLn = Left(FASOrders.FASAsmblLn.Trim, 5)
                            mFASLine.FASDueDt = CDate(AssemblyStartDate)
                            mFASLine.FASUnfilledQty = FASOrders.FASUnfilledQty
                            mFASLine.OrdProdLn = Left(FASOrders.OrdProdLn.Trim, 4)
                            mFASLine.FASOrdQty = FASOrders.FASOrdQty
                            mFASLine.FASWorkCtr = Left(FASOrders.FASWorkCtr.Trim, 10)
                            mFASLine.OrdCatlgNbr = Left(FASOrders.OrdCatlgNbr.Trim, 34)
                            mFASLine.OrdMfgPartNbr = Left(FASOrders.OrdMfgPartNbr.Trim, 15)

                            AdjustLine = True
                        End If

                        ' The complete quantity only rises. Example: stored 5 and incoming 7 gives
                        ' 7, while an incoming 3 is ignored.
                        Dim esameLine? As Boolean = FASOrders.FASCmplQty > mFASLine.FASCmplQty
                        If (esameLine = True) Then
                            mFASLine.FASCmplQty = CInt(FASOrders.FASCmplQty)
                            AdjustLine = True
                        End If

                        ' The progress point only moves forward, and the description is refreshed
                        ' only along with it. A description change alone, with the same progress
                        ' point, writes nothing and returns 32765.
                        Dim ccSameLine? As Boolean = mFASLine.FASPrgrsPnt < FASOrders.FASPrgrsPnt
                        If (ccSameLine = True) Then
                            mFASLine.FASPrgrsPnt = CInt(FASOrders.FASPrgrsPnt)
                            mFASLine.OrdCdDesc = Left(FASOrders.OrdCdDesc.Trim, 50)
                            AdjustLine = True
                        End If

                        ' A stored empty catalog number is filled from the incoming one even when
                        ' no other field changed.
                        If (mFASLine.OrdCatlgNbr.Length = 0) Then
                            mFASLine.OrdCatlgNbr = Left(FASOrders.OrdCatlgNbr.Trim, 34)
                            AdjustLine = True
                        End If

                        ' AdjustLine can be True only because the shipped flag was reset above, in
                        ' which case SaveChanges writes the order line alone.
                        If (AdjustLine = True) Then
                            If cntEnt.SaveChanges > 0 Then
                                ret = 32764
                            Else
                                ret = 0
                            End If
                        Else
                            ret = 32765
                        End If
                    ElseIf (AdjustLine = True) Then
                        If cntEnt.SaveChanges > 0 Then
                            ret = 32764
                        Else
                            ret = 0
                        End If
                    Else
                        ' Nothing differs and nothing was reset, so the database is not written.
                        ret = 32765
                    End If
                Else
                    ' This is major error
                    '
                    ret = 32767

                End If
            End If

            ' There is no Catch, so an exception from a query or SaveChanges skips this Close,
            ' reaches the caller, and still disposes the context in Finally.
            cntEnt.Database.Connection.Close()
        Finally
            If Not cntEnt Is Nothing Then cntEnt.Dispose()
        End Try

        ' ret holds whichever code the last branch set, or the initial 0.
        Return ret

    End Function

End Class
