' Imports two tab-delimited order export files and builds an scFASFAB from them, then writes
' summaries to two log writers and to an Excel workbook. Rows from the first file go into the
' completed-order hash and list, and rows from the second go into the open-order hash and list. A
' second-file row also removes its key from the completed hash, so the import order matters. The
' workbook is opened before any file is read, so every early exit first closes it unsaved and
' quits Excel. The method also sets lmPlants and lmPlantLevel and closes lcLogWriter and
' lcLogWriter2, which are fields of the class.
Imports TELNOVIO.StCl                 'Data Class for SE0085 Costing Input values 


Partial Public Class clsFASorders

    ''' <summary>
    ''' Returns the filled scFASFAB, or Nothing if either file cannot be opened. A parse failure on
    ''' any row aborts the whole import and rethrows after cleanup.
    ''' </summary>
    Public Function ImportFASFABOrders(ImportFile1 As String, ImportFile2 As String) As scFASFAB

        Dim lmFASFABData As scFASFAB            'Returned Object => Modified from 106 and 107
        Dim lmEngAlsaRex As clsEngineAlsaRex          'Engine to load costing line data
        Dim lmAssemblyLine As clsAssemblyLine   'Assembly Line Object(s) below selected plant.
        Dim lmAssemblyLines As List(Of scAssemblyLine)   'List of Assembly Line(s) for a given plant.
        Dim lmPlant As clsPlant                 'Plant to be processed.
        Dim lmT2Q2CdB As Q2CdB.clsT2Q2CdB       'Class object that retrieves sq2ccd from T2Q Repository.
        Dim lmSQ2CCDhash As Hashtable           'Hash table returned from the above class object with key = sq2ccd and data = abreviation text

        ' Fixed workbook whose first worksheet receives the daily counts written at the end of the
        ' method.
        Dim sFile As String = "C:\Snafas\Perfmsr\FabData\FABCompSummary.xlsx"


        Dim cntr As Integer     'Counter used to identify both the first and second file being imported
        Dim FileLine As String
        Dim impFile As String
        Dim src As System.IO.StreamReader
        ' Starts a new Excel instance for this call. Error paths quit it, while the success path
        ' leaves it running and visible.
        Dim oApp As New Microsoft.Office.Interop.Excel.Application
        Dim oRange As Microsoft.Office.Interop.Excel.Range
        Dim oBook As Microsoft.Office.Interop.Excel.Workbook
        Dim oWsheet As Microsoft.Office.Interop.Excel.Worksheet

        oBook = oApp.Workbooks.Open(sFile)
        oWsheet = oBook.Worksheets(1)

        lmEngAlsaRex = New clsEngineAlsaRex
        lmT2Q2CdB = New Q2CdB.clsT2Q2CdB
        ' Hashtable keyed by progress-point code, used below to turn column 7 into the OrdCdDesc
        ' text.
        lmSQ2CCDhash = lmT2Q2CdB.getHashmdsq2ccd

        lmPlant = New clsPlant
        ' The plant kept in lmPlants is the one returned by rtnPlantById on the next line, which
        ' replaces this result.
        lmPlants = lmPlant.rtnPlantByDesin("0085")
        lmPlants = lmPlant.rtnPlantById(1)
        lmPlantLevel = lmPlants.PlantLevel

        lmAssemblyLine = New clsAssemblyLine(lmPlants)
        lmAssemblyLines = New List(Of scAssemblyLine)
        lmAssemblyLines = lmAssemblyLine.rtnAssemblyLines(True)

        lmFASFABData = New scFASFAB


        Dim lmFabData = New List(Of String)

        Dim lmFAbOur50Days = New List(Of String)

        ' cntr runs 1 then 2, and the loop stops when it reaches 3, so the body runs exactly
        ' twice: completed file first, open file second.
        cntr = 1
        Do
            impFile = ""
            Select Case cntr

                Case 1
                    impFile = ImportFile1
                Case 2
                    impFile = ImportFile2
            End Select

            Try
                ' If either file fails to open, an error progress event is raised, the workbook is
                ' closed without saving and Excel quits. Nothing is returned, so orders already
                ' read from the first file are discarded.
                src = System.IO.File.OpenText(impFile)
            Catch ex As Exception

                '   Post exeption error (file not created)
                Dim msg As New scUpdProgress(emUpdateProgType.ResultStatus, "Error opening FAS Export file: " & impFile & vbCrLf)
                RaiseEvent ueUpdateProgress(Me, New System.ComponentModel.ProgressChangedEventArgs(10, msg))

                oBook.Close(False)
                oApp.Quit()
                Return Nothing
            End Try


            '   Read past the header line of the import file
            FileLine = src.ReadLine
            ' Consumes the header line so that parsing starts at the first data row.
            Dim skippedfields() As String = FileLine.Split(vbTab)
            ' Any exception while parsing rows closes the reader, closes the workbook unsaved,
            ' quits Excel and rethrows the original exception.
            Try
            Do Until src.EndOfStream

                FileLine = src.ReadLine

                ' Columns are read by fixed index up to 19. A row with fewer fields throws
                ' IndexOutOfRangeException and ends up in the Catch.
                Dim flds() As String = FileLine.Split(vbTab)
                Dim ndx As Integer = 0
                Dim OrderFas As scOrderFas = New scOrderFas

                ' When column 14 contains "MO", the order reference comes from column 15 with the
                ' "Parent: " prefix stripped, so "Parent: A1 " becomes "A1". Otherwise column 14
                ' itself becomes FactoryOrderOE.
                If flds(14).Contains("MO") = True Then
                    If flds(15).Contains("Parent:") = True Then
                        OrderFas.OrderData.FOLineSLSS = flds(15).Replace("Parent: ", "").Trim
                    End If
                Else

                    OrderFas.OrderData.FactoryOrderOE = flds(14).Trim()
                End If

                OrderFas.OrderData.OrderJobName = flds(11).Trim

                ' Rows whose order data reports FOFormatValid as False are dropped without any
                ' message.
                If OrderFas.OrderData.FOFormatValid = True Then

                    ' For column-0 parts starting with one of these prefixes, the item master is
                    ' consulted. A hit gives the catalog number from Description1 and keeps column
                    ' 0 as the part number. A miss, or any other prefix, falls back to column 0 as
                    ' catalog and column 1 as part number.
                    If flds(0).Trim.StartsWith("NW") Or flds(0).Trim.StartsWith("GM") Or flds(0).Trim.StartsWith("394") Or flds(0).Trim.StartsWith("244") Or flds(0).Trim.StartsWith("252") Or flds(0).Trim.StartsWith("311") Then

                        Dim sca As New scItemMaster
                        sca = lmEngAlsaRex.rtnByAssyPartNum(flds(0).Trim)
                        If sca Is Nothing = False Then

                            OrderFas.OrdFASExt.OrdCatlgNbr = sca.Description1
                            OrderFas.OrdFASExt.OrdMfgPartNbr = flds(0).Trim
                        Else
                            OrderFas.OrdFASExt.OrdCatlgNbr = flds(0).Trim
                            OrderFas.OrdFASExt.OrdMfgPartNbr = flds(1).Trim

                        End If
                    Else
                        OrderFas.OrdFASExt.OrdCatlgNbr = flds(0).Trim
                        OrderFas.OrdFASExt.OrdMfgPartNbr = flds(1).Trim

                    End If

                    ' CInt throws on non-numeric text, which aborts the whole import through the
                    ' Catch.
                    OrderFas.OrdFASExt.FASOrdQty = CInt(flds(2).Trim)
                    OrderFas.OrdFASExt.FASUnfilledQty = flds(3).Trim

                    OrderFas.OrdFASExt.FASPrgrsPnt = CInt(flds(7).Trim)
                    Dim shtNdx As Short = CInt(flds(7).Trim)
                    ' The progress point is looked up as a Short key. A missing key makes Item
                    ' return Nothing, so ToString throws and the import aborts.
                    OrderFas.OrdFASExt.OrdCdDesc = lmSQ2CCDhash.Item(shtNdx).ToString.Trim

                    OrderFas.OrdFASExt.FASDueDt = flds(12).Trim
                    OrderFas.OrdFASExt.FASOrdNbr = flds(14).Trim
                    OrderFas.OrdFASExt.OrdProdLn = flds(16).Trim
                    OrderFas.OrdFASExt.FASCmplQty = flds(17).Trim
                    OrderFas.OrdFASExt.FASAsmblLn = flds(18).Trim
                    OrderFas.OrdFASExt.FASWorkCtr = flds(19).Trim

                    ' And does not short-circuit, so CDate on column 4 runs for every kept row.
                    ' Enrichment happens only for progress point 240 or above, a column 4 date
                    ' before the fixed cutoff, and an order number starting "MO". For example,
                    ' point 250 with an "MO" order is enriched, while point 230 is not and its
                    ' line id keeps its default.
                    If (CInt(flds(7).Trim) >= 240 And CDate(flds(4).Trim) < CDate("12/31/2039") And OrderFas.OrdFASExt.FASOrdNbr.StartsWith("MO") = True) Then
                        Dim sccFAS As New scOrderData
                        sccFAS = lmEngAlsaRex.rtnOrderDataByFOLineSLSS(OrderFas.OrderData.FOLineSLSS)
                        If sccFAS Is Nothing = False Then
                            OrderFas.OrderData.OrderLineId = sccFAS.OrderLineId
                            OrderFas.OrderData.OrderLineAssyStartDt = sccFAS.OrderLineAssyStartDt
                            OrderFas.OrderData.OrderLineShipped = sccFAS.OrderLineShipped
                            OrderFas.OrderData.OrderLineShipDt = sccFAS.OrderLineShipDt
                        End If
                    End If
                    ' The key joins order number, line id and part number. Rows that share all
                    ' three keep only the first in a hash, but every row is appended to the
                    ' matching list.
                    Dim hashIndex As String = OrderFas.OrdFASExt.FASOrdNbr & OrderFas.OrderData.OrderLineId & OrderFas.OrdFASExt.OrdMfgPartNbr

                    Select Case cntr

                        Case 1

                            ' Completed orders go into the hash only on first occurrence of their
                            ' key, while CompOrderFas receives every row.
                            If lmFASFABData.CompOrdersHash.ContainsKey(hashIndex) = False Then
                                lmFASFABData.CompOrdersHash.Add(hashIndex, OrderFas)
                            End If

                            lmFASFABData.CompOrderFas.Add(OrderFas)


                        ' An order present in both files ends up only in the open hash, because
                        ' its completed-hash entry is removed here. CompOrderFas is not pruned.
                        Case 2
                            If lmFASFABData.OpenOrdersHash.ContainsKey(hashIndex) = False Then
                                lmFASFABData.OpenOrdersHash.Add(hashIndex, OrderFas)
                            End If
                            If lmFASFABData.CompOrdersHash.ContainsKey(hashIndex) = True Then
                                lmFASFABData.CompOrdersHash.Remove(hashIndex)
                            End If

                            lmFASFABData.OpenOrderFas.Add(OrderFas)
                    End Select

                End If


            Loop
            Catch
                src.Close()
                oBook.Close(False)
                oApp.Quit()
                Throw
            End Try
            src.Close()

            '   Update the counter for moving to the file #2.
            Select Case cntr
                Case 1

                Case 2

            End Select

            cntr += 1
        Loop Until cntr = 3

        ' Sorts by work center, then FOLineSLSS, then due date. ToList below runs the query once
        ' before logging.
        Dim buildOrders = From fasorders In lmFASFABData.CompOrdersHash.Values.Cast(Of scOrderFas)() Order By fasorders.OrdFASExt.FASWorkCtr, fasorders.OrderData.FOLineSLSS, fasorders.OrdFASExt.FASDueDt

        ' Completed orders are logged to lcLogWriter2, and open orders go to lcLogWriter below.
        lcLogWriter2.logData(vbTab & "Material" & vbTab & "Q2C" & vbTab & "FAS WORKCTR" & vbTab & "Assembly Line" & vbTab & " FAS Order" & vbTab & " MFG Part#" & vbTab & " FAS Qty" & vbTab & " FAS Comp Qty" & vbTab & " FAS Due Date" & vbTab & " Assembly Start" & vbTab & " FAS Progress Point" & vbTab & " Shipped Flag")
        For Each oc As scOrderFas In buildOrders.ToList

            ' Orders due on or after the fixed cutoff date are left out of the log.
            If oc.OrdFASExt.FASDueDt < CDate("12/31/2039") Then
                lcLogWriter2.logData(vbTab & "BUS" & vbTab & oc.OrderData.FOLineSLSS & vbTab & oc.OrdFASExt.FASWorkCtr & vbTab & oc.OrdFASExt.OrdProdLn & vbTab & oc.OrdFASExt.FASOrdNbr & vbTab & oc.OrdFASExt.OrdMfgPartNbr & vbTab & oc.OrdFASExt.FASOrdQty & vbTab & oc.OrdFASExt.FASCmplQty & vbTab & oc.OrdFASExt.FASDueDt & vbTab & oc.OrderData.OrderLineAssyStartDt & vbTab & oc.OrdFASExt.OrdCdDesc.Trim & vbTab & oc.OrderData.OrderLineShippedbln)
            End If

        Next

        ' Same query and filter as above, so each qualifying completed order is logged twice: once
        ' tagged "BUS" and once tagged "SM".
        Dim buildOrdersSMarc = From fasorders In lmFASFABData.CompOrdersHash.Values.Cast(Of scOrderFas)() Order By fasorders.OrdFASExt.FASWorkCtr, fasorders.OrderData.FOLineSLSS, fasorders.OrdFASExt.FASDueDt

        For Each oc As scOrderFas In buildOrdersSMarc.ToList

            If oc.OrdFASExt.FASDueDt < CDate("12/31/2039") Then

                lcLogWriter2.logData(vbTab & "SM" & vbTab & oc.OrderData.FOLineSLSS & vbTab & oc.OrdFASExt.FASWorkCtr & vbTab & oc.OrdFASExt.OrdProdLn & vbTab & oc.OrdFASExt.FASOrdNbr & vbTab & oc.OrdFASExt.OrdMfgPartNbr & vbTab & oc.OrdFASExt.FASOrdQty & vbTab & oc.OrdFASExt.FASCmplQty & vbTab & oc.OrdFASExt.FASDueDt & vbTab & oc.OrderData.OrderLineAssyStartDt & vbTab & oc.OrdFASExt.OrdCdDesc.Trim & vbTab & oc.OrderData.OrderLineShippedbln)

            End If

        Next


        ' Reads the open-order list rather than the hash, so duplicate keys from the second file
        ' each produce their own log row.
        Dim buildFilledOrders = From fasorders In lmFASFABData.OpenOrderFas Order By fasorders.OrdFASExt.FASWorkCtr, fasorders.OrderData.FOLineSLSS, fasorders.OrdFASExt.FASDueDt

        lcLogWriter.logData(vbTab & "Material" & vbTab & "Q2C" & vbTab & "FAS WORKCTR" & vbTab & "Assembly Line" & vbTab & " FAS Order" & vbTab & " MFG Part#" & vbTab & " FAS Qty" & vbTab & " FAS Comp Qty" & vbTab & " FAS Due Date" & vbTab & " Assembly Start" & vbTab & " FAS Progress Point" & vbTab & " Shipped Flag")
        For Each oc As scOrderFas In buildFilledOrders.ToList

            If oc.OrdFASExt.FASDueDt < CDate("12/31/2039") Then

                lcLogWriter.logData(vbTab & "BUS" & vbTab & oc.OrderData.FOLineSLSS & vbTab & oc.OrdFASExt.FASWorkCtr & vbTab & oc.OrdFASExt.OrdProdLn & vbTab & oc.OrdFASExt.FASOrdNbr & vbTab & oc.OrdFASExt.OrdMfgPartNbr & vbTab & oc.OrdFASExt.FASOrdQty & vbTab & oc.OrdFASExt.FASCmplQty & vbTab & oc.OrdFASExt.FASDueDt & vbTab & oc.OrderData.OrderLineAssyStartDt & vbTab & oc.OrdFASExt.OrdCdDesc.Trim & vbTab & oc.OrderData.OrderLineShippedbln)

            End If

        Next

        Dim buildFilledOrdersSMarc = From fasorders In lmFASFABData.OpenOrderFas Order By fasorders.OrdFASExt.FASWorkCtr, fasorders.OrderData.FOLineSLSS, fasorders.OrdFASExt.FASDueDt

        For Each oc As scOrderFas In buildFilledOrdersSMarc.ToList

            If oc.OrdFASExt.FASDueDt < CDate("12/31/2039") Then

                lcLogWriter.logData(vbTab & "SM" & vbTab & oc.OrderData.FOLineSLSS & vbTab & oc.OrdFASExt.FASWorkCtr & vbTab & oc.OrdFASExt.OrdProdLn & vbTab & oc.OrdFASExt.FASOrdNbr & vbTab & oc.OrdFASExt.OrdMfgPartNbr & vbTab & oc.OrdFASExt.FASOrdQty & vbTab & oc.OrdFASExt.FASCmplQty & vbTab & oc.OrdFASExt.FASDueDt & vbTab & oc.OrderData.OrderLineAssyStartDt & vbTab & oc.OrdFASExt.OrdCdDesc.Trim & vbTab & oc.OrderData.OrderLineShippedbln)

            End If

        Next

        ' Today anchors the 22-day block written later, and yesterday selects the row that
        ' receives the completed counts.
        Dim xDay As Date = Date.Today

        Dim yDay As Date = Date.Today.AddDays(-1)
        Dim sFABReportsVariableLine As Integer = 0

        Dim ycount As Integer
        Dim zcount As Integer
        ' Sums OrderLineAssyIncrQty1 over completed-hash orders with an assembly start before the
        ' cutoff. Count and Sum each evaluate the query again.
        Dim xtodysFAS = From itm In lmFASFABData.CompOrdersHash.Values.Cast(Of scOrderFas)() Where itm.OrderData.OrderLineAssyStartDt < CDate("12/31/2039") Select itm.OrderData.OrderLineAssyIncrQty1

        If xtodysFAS Is Nothing = False Then

            If xtodysFAS.Count > 0 Then
                ycount = xtodysFAS.Sum
            Else
                ycount = 0
            End If

        End If

        ' Same filter as the previous query, but summing OrderLineAssyIncrQty2 into zcount.
        Dim xtodysFAB = From itm In lmFASFABData.CompOrdersHash.Values.Cast(Of scOrderFas)() Where itm.OrderData.OrderLineAssyStartDt < CDate("12/31/2039") Select itm.OrderData.OrderLineAssyIncrQty2

        If xtodysFAB Is Nothing = False Then

            If xtodysFAB.Count > 0 Then
                zcount = xtodysFAB.Sum
            Else
                zcount = 0
            End If

        End If

        Dim ndrFas = 0

        ' Scans column B from row 7 to row 49 (ndrFas 0 to 42) for yesterday's date. If yesterday
        ' sits in B12, ndrFas is 5 and C12, D12 and E12 are written. With no match, nothing is
        ' written.
        Do While ndrFas <= 42

            Dim ie = ndrFas + 7

            Dim lmsRange As String = ie.ToString
            oRange = oWsheet("B" & lmsRange, "B" & lmsRange)

            ' An empty cell converts to the default Date and never matches yesterday.
            Dim xBFAS1 As Date = oRange.Value
            If xBFAS1 = yDay Then


                oRange = oWsheet("C" & lmsRange, "C" & lmsRange)
                oRange.Value = ycount
                oRange.NumberFormat = "0.0"

                oRange = oWsheet("D" & lmsRange, "D" & lmsRange)
                oRange.Value = zcount
                oRange.NumberFormat = "0.0"

                oRange = oWsheet("E" & lmsRange, "E" & lmsRange)
                oRange.Value = "1"
                oRange.NumberFormat = "0"

                Exit Do
            Else
                ndrFas = ndrFas + 1
            End If

        Loop


        ' L7 and S7 are read before the day loop, which writes from row 9 downward, so these two
        ' values are copied into every weekday row.
        oRange = oWsheet("L7", "L7")
        Dim fabIS1stPublishWeek As Integer = oRange.Value
        oRange = oWsheet("S7", "S7")
        Dim fabOS1stPublishWeek As Integer = oRange.Value

        ' K7 receives the sum of OrderLineIncrQty1 over open orders that pass checkIfFas, or 0
        ' when none do.
        Dim xopens = From itm In lmFASFABData.OpenOrderFas Where checkIfFas(itm) = True Select itm.OrderData.OrderLineIncrQty1

        If xopens Is Nothing = False Then
            If xopens.Count > 0 Then
                Dim z = xopens.Sum
                oRange = oWsheet("K7", "K7")
                oRange.Value = z
                oRange.NumberFormat = "0"
            Else
                oRange = oWsheet("K7", "K7")
                oRange.Value = 0
                oRange.NumberFormat = "0"
            End If
        End If

        ' R7 is filled the same way using checkIfFab.
        Dim xopens2 = From itm In lmFASFABData.OpenOrderFas Where checkIfFab(itm) = True Select itm.OrderData.OrderLineIncrQty1

        If xopens2 Is Nothing = False Then

            If xopens2.Count > 0 Then
                Dim z = xopens2.Sum
                oRange = oWsheet("R7", "R7")
                oRange.Value = z
                oRange.NumberFormat = "0"
            Else
                oRange = oWsheet("R7", "R7")
                oRange.Value = 0
                oRange.NumberFormat = "0"
            End If

        End If

        Dim ndr = 0

        ' Writes 22 consecutive days starting today into rows 9 to 30: ndr 0 is today in row 9,
        ' and ndr 21 is row 30.
        Do While ndr < 22
            Dim dSpLocation As Date
            Dim ie = ndr + 9

            Dim lmsRange As String = ie.ToString
            dSpLocation = xDay.AddDays(ndr)

            ' Weekdays get the row 7 values in L and S, and weekends get 0. If today is Friday,
            ' ndr 1 is Saturday, so row 10 gets 0 in both columns.
            If Not (dSpLocation.DayOfWeek = DayOfWeek.Saturday Or dSpLocation.DayOfWeek = DayOfWeek.Sunday) Then

                oRange = oWsheet("L" & lmsRange, "L" & lmsRange)
                oRange.Value = fabIS1stPublishWeek
                oRange.NumberFormat = "0"

                oRange = oWsheet("S" & lmsRange, "S" & lmsRange)
                oRange.Value = fabOS1stPublishWeek
                oRange.NumberFormat = "0"

            Else

                oRange = oWsheet("L" & lmsRange, "L" & lmsRange)
                oRange.Value = "0"
                oRange.NumberFormat = "0"

                oRange = oWsheet("S" & lmsRange, "S" & lmsRange)
                oRange.Value = "0"
                oRange.NumberFormat = "0"

            End If

            ' The query is rebuilt and re-evaluated on every pass. Its filter receives only the
            ' order item.
            Dim fasOurLghts = From itm In lmFASFABData.OpenOrderFas Where checkIfFasOure(itm) = True Select itm.OrderData.OrderLineIncrQty1


            ' Columns J and Q both hold the row's date in MM/dd/yyyy format, next to the K and R
            ' sums.
            oRange = oWsheet("J" & lmsRange, "J" & lmsRange)
            oRange.Value = dSpLocation
            oRange.NumberFormat = "MM/dd/yyyy"

            If fasOurLghts Is Nothing = False Then
                If fasOurLghts.Count > 0 Then
                    Dim z = fasOurLghts.Sum
                    oRange = oWsheet("K" & lmsRange, "K" & lmsRange)
                    oRange.Value = z
                    oRange.NumberFormat = "0"
                Else
                    oRange = oWsheet("K" & lmsRange, "K" & lmsRange)
                    oRange.Value = 0
                    oRange.NumberFormat = "0"

                End If
            End If
            Dim fabOurLghts = From itm In lmFASFABData.OpenOrderFas Where checkIfFabOurN(itm) = True Select itm.OrderData.OrderLineIncrQty1


            oRange = oWsheet("Q" & lmsRange, "Q" & lmsRange)
            oRange.Value = dSpLocation
            oRange.NumberFormat = "MM/dd/yyyy"

            If fabOurLghts Is Nothing = False Then
                If fabOurLghts.Count > 0 Then
                    Dim z = fabOurLghts.Sum
                    oRange = oWsheet("R" & lmsRange, "R" & lmsRange)
                    oRange.Value = z
                    oRange.NumberFormat = "0"
                Else
                    oRange = oWsheet("R" & lmsRange, "R" & lmsRange)
                    oRange.Value = 0
                    oRange.NumberFormat = "0"

                End If
            End If


            ndr = ndr + 1

        Loop

        ' The instance is made visible instead of quit, so the updated workbook stays open for the
        ' user.
        oApp.Visible = True


        ' The second worksheet is selected before saving, so the saved workbook opens on it. Save
        ' writes back to the path opened above.
        oBook.Worksheets(2).Select()
        oBook.Save()

        ' Both log writers are closed only after every log row above has been written.
        lcLogWriter.logClose()
        lcLogWriter2.logClose()

        ' The returned object holds both hashes and both lists. The completed hash excludes keys
        ' also found in the second file.
        Return lmFASFABData

    End Function

End Class
