' Reads one order line's production-order routing rows from the MES database and writes them into
' the stored section and routing tables. LoadMESOrdersDev runs a parameterized ODBC query and maps
' each result row onto a scMESUpdateFull by column name. MESLoad walks such a list in order and
' groups consecutive rows that share order number, display line, sub line and ship schedule. It
' counts differing production orders within a section and hands each group to updateMESData. That
' method first matches the number of stored status rows for the order line to the group's
' production-order count, deleting or adding sections as needed. When the counts agree, it stamps
' each row with its stored section id and updates it.
Imports TELNOVIO.BWT2_LCL
Imports TELNOVIO.StCl
Imports TELNOVIO.dBc
Imports TELNOVIO.Q2CdB
Partial Public Class clsEngineMES


#Region "MES Data Loading Synch and Support process"

    ''' <summary>
    ''' Returns one scMESUpdateFull per result row, in the query's sort order, or an empty list when
    ''' no row matches. A row is returned only when all four arguments match its key columns.
    ''' </summary>
    Public Function LoadMESOrdersDev(Q2CNbr As String, Q2CLine As String, Q2CSL As String, Q2CSS As String) As List(Of StCl.scMESUpdateFull)

        ' Column position shared by the console dump and the field mapping; it is reset for each
        ' row so it stays aligned with lstColList.
        Dim intInd As Short

        Dim lstMESData As New List(Of StCl.scMESUpdateFull)
        Dim lstColList As List(Of String)

        Dim dsSEProdOrds As New DataSet
        Dim drSEOrds As DataRow

        Dim dbMESConnection As Data.Odbc.OdbcConnection
        Dim dcMESCommand As Data.Odbc.OdbcCommand
        Dim daMESAdapt As Data.Odbc.OdbcDataAdapter
        Dim strSQLString1 As String

        dbMESConnection = New Data.Odbc.OdbcConnection

        'odbc connection, get the current order line information
        dbMESConnection.ConnectionString = "Driver={Sybase ASE ODBC Driver};" _
            & "NA=mesdb01.example,5000;" _
            & "Database=dbmes;Uid=<user>;Pwd=<password>;"


        dcMESCommand = New Data.Odbc.OdbcCommand()
        dcMESCommand.Connection = dbMESConnection
        dbMESConnection.Open()
        daMESAdapt = New Data.Odbc.OdbcDataAdapter(dcMESCommand)
        ' Timeout is in seconds and applies to the select that Fill runs; SelectCommand is already
        ' dcMESCommand here, so the setting carries over.
        daMESAdapt.SelectCommand.CommandTimeout = 2000

        ' The four ? markers filter on order number, display line, sub line item and ship
        ' schedule, and sorting by section keeps each section's production orders adjacent for
        ' MESLoad's counting.
        strSQLString1 = "select * from dbmes.dbo.mespohdr as hd " & _
                " join dbmes.dbo.mespodtl as dt " & _
                " on hd.prdn_ord_nbr = dt.prdn_ord_nbr " & _
                " join dbmes.dbo.messordr as od " & _
                " on od.q2c_nbr = hd.q2c_nbr and od.ln_nbr = hd.ln_nbr " & _
                " group by " & _
                " hd.eto_ln " & _
                " ,hd.q2c_nbr " & _
                " ,od.ln_dsply_seq_nbr " & _
                " ,hd.sub_ln_itm_id " & _
                " ,hd.orig_shpschd_id " & _
                " ,hd.shp_splt " & _
                " ,hd.sect_id " & _
                " ,hd.prdn_ord_nbr " & _
                " ,hd.disp_dt " & _
                " ,dt.eto_workctr " & _
                " ,od.curr_prom_dt " & _
                " ,od.trgt_dt " & _
                " ,dt.prdn_dtl_status_cd " & _
                " ,dt.update_dt " & _
                " having hd.q2c_nbr = ? AND od.ln_dsply_seq_nbr = ? AND hd.sub_ln_itm_id = ? AND hd.orig_shpschd_id = ? " & _
                " order by hd.q2c_nbr, od.ln_dsply_seq_nbr, hd.sect_id "

        ' Parameters are cleared so that only the four added below are bound when the command is
        ' reused.
        dcMESCommand.CommandText = strSQLString1
        dcMESCommand.Parameters.Clear()

        ' ODBC binds ? markers by position, not by name, so the parameters must be added in the
        ' same order as the markers; the names passed are only labels.
        Dim dcMESParam1 As String = Q2CNbr
        dcMESCommand.Parameters.AddWithValue("q2c_nbr", dcMESParam1)
        Dim dcMESParam2 As String = Q2CLine
        dcMESCommand.Parameters.AddWithValue("ln_dsply_seq_nbr", dcMESParam2)
        Dim dcMESParam3 As String = Q2CSL
        dcMESCommand.Parameters.AddWithValue("sub_ln_itm_id", dcMESParam3)
        Dim dcMESParam4 As String = Q2CSS
        dcMESCommand.Parameters.AddWithValue("orig_shpschd_id", dcMESParam4)

        daMESAdapt.SelectCommand = dcMESCommand

        ' Clearing the tables makes Tables(0) below the table this Fill creates.
        dsSEProdOrds.Tables.Clear()
        Try
            ' Finally closes the connection whether Fill succeeds or throws; an exception still
            ' reaches the caller, and no list is returned.
            daMESAdapt.Fill(dsSEProdOrds)
        Finally
            dbMESConnection.Close()
        End Try

        ' Column names are captured once in table order, so the name at position i pairs with the
        ' value drSEOrds(i) in every row.
        lstColList = New List(Of String)
        For Each lstColData As DataColumn In dsSEProdOrds.Tables(0).Columns
            lstColList.Add(lstColData.ColumnName)
            intInd = intInd + 1
        Next

        ' Each row becomes one scMESUpdateFull, filled column by column.
        For Each drSEOrds In dsSEProdOrds.Tables(0).Rows

            intInd = 0

            Dim lcMesUpdate As New StCl.scMESUpdateFull
            For Each colName As String In lstColList
                ' Every column's position, name, value and runtime type is written to the console
                ' for each row.
                Console.WriteLine(intInd & " - " & colName & vbTab & vbTab & " " & drSEOrds(intInd) & vbTab & vbTab & drSEOrds(intInd).gettype.fullname)

                ' Columns without a Case, and null values, are skipped, so the field keeps its
                ' default. Those assigned without Trim keep their database type.
                Select Case If(IsDBNull(drSEOrds(intInd)), "", colName)
                    Case "eto_ln"
                        lcMesUpdate.hd_eto_ln = Trim(drSEOrds(intInd))
                    Case "q2c_nbr"
                        lcMesUpdate.hd_q2c_nbr = Trim(drSEOrds(intInd))
                    Case "ln_dsply_seq_nbr"
                        lcMesUpdate.od_ln_dsply_seq_nbr = Trim(drSEOrds(intInd))
                    Case "sub_ln_itm_id"
                        lcMesUpdate.hd_sub_ln_itm_id = Trim(drSEOrds(intInd))
                    Case "orig_shpschd_id"
                        lcMesUpdate.hd_orig_shpschd_id = Trim(drSEOrds(intInd))
                    Case "shp_splt"
                        lcMesUpdate.hd_shp_splt = Trim(drSEOrds(intInd))
                    Case "sect_id"
                        lcMesUpdate.hd_sect_id = Trim(drSEOrds(intInd))
                    Case "prdn_ord_nbr"
                        lcMesUpdate.hd_prdn_ord_nbr = Trim(drSEOrds(intInd))
                    Case "disp_dt"
                        lcMesUpdate.hd_disp_dt = Trim(drSEOrds(intInd))
                    Case "eto_workctr"
                        lcMesUpdate.dt_eto_workctr = Trim(drSEOrds(intInd))
                    Case "run_tm_tot"
                        lcMesUpdate.run_tm_tot = drSEOrds(intInd)
                    Case "due_st"
                        lcMesUpdate.due_st = drSEOrds(intInd)
                    Case "due_fn"
                        lcMesUpdate.due_fn = drSEOrds(intInd)
                    Case "act_st"
                        lcMesUpdate.act_st = drSEOrds(intInd)
                    Case "act_fn"
                        lcMesUpdate.act_fn = drSEOrds(intInd)
                    Case "curr_prom_dt"
                        lcMesUpdate.od_curr_prom_dt = Trim(drSEOrds(intInd))
                    Case "trgt_dt"
                        lcMesUpdate.od_trgt_dt = Trim(drSEOrds(intInd))
                    Case "prdn_dtl_status_cd"
                        lcMesUpdate.dt_prdn_dtl_status_cd = Trim(drSEOrds(intInd))
                    Case "update_dt"
                        lcMesUpdate.dt_update_dt = Trim(drSEOrds(intInd))

                End Select

                ' Position and name advance together, keeping drSEOrds(intInd) on the column named
                ' colName.
                intInd = intInd + 1
            Next

            ' The object is added even when no column matched, so the result always has one entry
            ' per row.
            lstMESData.Add(lcMesUpdate)

        Next

        Return lstMESData

    End Function


    ''' <summary>
    ''' Splits the ordered rows into groups by order number, display line, sub line and ship
    ''' schedule and sends each group to updateMESData. Input must keep each key's rows contiguous;
    ''' a key that reappears after another key is sent as a separate group. An empty list runs no
    ''' pass and sends nothing.
    ''' </summary>
    Public Sub MESLoad(SEPlant As scPlants, AssemblyLine As scLevels, MESOrderData As List(Of scMESUpdateFull), blnIncludeShipped As Boolean, Optional ByVal exCloseAfter As Boolean = False)

        ' Anchor row: holds the current group's key and carries the running production-order
        ' count.
        Dim lcMESPrevLine As New scMESOrderInfo
        Dim lcMESOrdLine As scMESOrderInfo
        ' Rows collected for the group being built; emptied after each send and restarted with the
        ' row that ended the group.
        Dim lsDelMESData As New ArrayList
        Dim strImportError As String = ""

        Dim intcountOfSecLine As Integer
        Dim intCountRec As Integer
        Dim blnHasBeenMatched As Boolean
        Dim blnEndOfFile, blnLastRecordRead, blnCloseAfterOneRecord As Boolean
        Dim intTotalRec As Integer
        Dim intProdQty As Integer
        Dim intNotImported As Integer
        Dim strMatchKey As String

        lcLogWriter.logData("Plant " & SEPlant.PlantName & " - " & AssemblyLine.LevelAbbrv)

        blnHasBeenMatched = False
        blnCloseAfterOneRecord = False
        blnLastRecordRead = False
        blnEndOfFile = False
        intcountOfSecLine = 0
        intProdQty = 0
        intTotalRec = 0
        intNotImported = 0
        strMatchKey = ""
        intCountRec = 0

        For Each importMESData As StCl.scMESUpdateFull In MESOrderData

            Threading.Thread.CurrentThread.Join(0)
            ' Running position of this row in the list, used to detect the last row.
            intCountRec = intCountRec + 1

            ' Reaching the list's size marks the final row, which forces the current group to be
            ' sent in this pass.
            If MESOrderData.Count = intCountRec Then
                blnLastRecordRead = True
            End If

            ' A new object is built for each row, while the batch and the anchor keep the earlier
            ' ones.
            lcMESOrdLine = New scMESOrderInfo

            'stock the model with data necessary to make comparison
            lcMESOrdLine.AssemblyLineId = importMESData.AssemblyLineId
            ' These fields are what the grouping compares and what updateMESData later sorts,
            ' counts and writes.
            lcMESOrdLine.OrderFO = importMESData.hd_q2c_nbr
            lcMESOrdLine.OrderLineNum = importMESData.od_ln_dsply_seq_nbr
            lcMESOrdLine.OrderLineSL = importMESData.hd_sub_ln_itm_id
            lcMESOrdLine.OrderLineSS = importMESData.hd_orig_shpschd_id
            lcMESOrdLine.OrdShipSplt = importMESData.hd_shp_splt
            lcMESOrdLine.OrdSectsNum = importMESData.hd_sect_id
            lcMESOrdLine.OrdSectsProdNum = importMESData.hd_prdn_ord_nbr
            lcMESOrdLine.OrderLineTargetDt = importMESData.od_trgt_dt
            lcMESOrdLine.OrderLineShipDt = importMESData.od_curr_prom_dt
            lcMESOrdLine.RoutingWorkCenter = importMESData.dt_eto_workctr
            lcMESOrdLine.RoutingNextWorkCtr = importMESData.RoutingNextWorkCtr
            lcMESOrdLine.RoutingSchStartDt = importMESData.due_st
            lcMESOrdLine.RoutingSchFinishDt = importMESData.due_fn
            lcMESOrdLine.RoutingActStartDt = importMESData.act_st
            lcMESOrdLine.RoutingActFinishDt = importMESData.act_fn
            lcMESOrdLine.RoutingRunTimeMin = importMESData.run_tm_tot

            lcMESOrdLine.RoutingStatusCD = importMESData.dt_prdn_dtl_status_cd

            'setup a key structure
            If blnHasBeenMatched = False _
                Then

                ' The first row seeds the anchor, so it compares equal to itself and joins the
                ' batch.
                lcMESPrevLine = lcMESOrdLine

                blnHasBeenMatched = True

            End If

            ' Same key and same section: a differing production order number counts as one more
            ' unit. Example: section 1 rows with orders P1, P2, P3 give the second and third rows
            ' counts one and two above the first row's, and the anchor moves to the newest. The
            ' anchor moves only here, so rows of another section in the same group leave it in
            ' place.
            If lcMESPrevLine.OrderFO = lcMESOrdLine.OrderFO _
                    And lcMESPrevLine.OrderLineNum = lcMESOrdLine.OrderLineNum _
                    And lcMESPrevLine.OrderLineSL = lcMESOrdLine.OrderLineSL _
                    And lcMESPrevLine.OrderLineSS = lcMESOrdLine.OrderLineSS _
                    And lcMESPrevLine.OrdSectsNum = lcMESOrdLine.OrdSectsNum Then

                If lcMESPrevLine.OrdSectsProdNum <> lcMESOrdLine.OrdSectsProdNum Then
                    'increment the production line if the order and routing line match and the po is different
                    lcLogWriter.logData("Quantity " & lcMESPrevLine.OrdSectsProdNum & " and " & lcMESOrdLine.OrdSectsProdNum)
                    lcMESOrdLine.OrderLineQty = lcMESPrevLine.OrderLineQty + 1
                    lcMESPrevLine = lcMESOrdLine
                End If

            End If


            ' A key change or the last row closes the current group. Example: keys K, K, L send
            ' rows one and two when row three is read, then start a new batch with row three;
            ' being last, row three is then sent alone.
            If lcMESPrevLine.OrderFO <> lcMESOrdLine.OrderFO _
                    Or lcMESPrevLine.OrderLineNum <> lcMESOrdLine.OrderLineNum _
                    Or lcMESPrevLine.OrderLineSL <> lcMESOrdLine.OrderLineSL _
                    Or lcMESPrevLine.OrderLineSS <> lcMESOrdLine.OrderLineSS _
                    Or blnLastRecordRead = True Then


                If blnLastRecordRead = True And lcMESPrevLine.OrderFO = lcMESOrdLine.OrderFO _
                        And lcMESPrevLine.OrderLineNum = lcMESOrdLine.OrderLineNum _
                        And lcMESPrevLine.OrderLineSL = lcMESOrdLine.OrderLineSL _
                        And lcMESPrevLine.OrderLineSS = lcMESOrdLine.OrderLineSS Then
                    ' When it shares the batch's key, the last row is added before the batch is
                    ' sent so it is included; otherwise the row re-added below is sent alone.
                    lsDelMESData.Add(lcMESOrdLine)
                    blnEndOfFile = True
                End If

                ' The anchor's count is copied onto every batch row only when it is above one;
                ' otherwise rows keep their own count.
                If lcMESPrevLine.OrderLineQty > 1 Then
                    For Each guSections As scMESOrderInfo In lsDelMESData
                        guSections.OrderLineQty = lcMESPrevLine.OrderLineQty
                    Next
                End If

                'add production quantity if greater than available sections
                updateMESData(lsDelMESData)

                'reset the next key stages for the next grouping
                lcMESPrevLine = lcMESOrdLine

                ' The new batch starts with the row that broke the key, so that row is not
                ' dropped.
                lsDelMESData.Clear()
                lsDelMESData.Add(lcMESOrdLine)
                ' When blnEndOfFile is set, the last row already went out with its group, so it is
                ' not sent a second time.
                If blnLastRecordRead = True And blnEndOfFile = False Then
                    updateMESData(lsDelMESData)
                End If

            Else

                ' Same key and not the last row: the row only joins the batch, and nothing is sent
                ' yet.
                lsDelMESData.Add(lcMESOrdLine)

            End If


            If blnCloseAfterOneRecord = True Then

            End If

            ' Ends the pass on the last row once its group has been handled.
            If blnLastRecordRead = True Then

                Exit For

            End If

        Next

    End Sub

    ''' <summary>
    ''' Same grouping and sending as the overload above; it differs only in taking the plant as
    ''' scLevels and logging its LevelName.
    ''' </summary>
    Public Sub MESLoad(SEPlant As scLevels, AssemblyLine As scLevels, MESOrderData As List(Of scMESUpdateFull), blnIncludeShipped As Boolean, Optional ByVal exCloseAfter As Boolean = False)

        Dim lcMESPrevLine As New scMESOrderInfo
        Dim lcMESOrdLine As scMESOrderInfo
        Dim lsDelMESData As New ArrayList
        Dim strImportError As String = ""

        Dim intcountOfSecLine As Integer
        Dim intCountRec As Integer
        Dim blnHasBeenMatched As Boolean
        Dim blnEndOfFile, blnLastRecordRead, blnCloseAfterOneRecord As Boolean
        Dim intTotalRec As Integer
        Dim intProdQty As Integer
        Dim intNotImported As Integer
        Dim strMatchKey As String

        lcLogWriter.logData("Plant " & SEPlant.LevelName & " - " & AssemblyLine.LevelAbbrv)

        blnHasBeenMatched = False
        blnCloseAfterOneRecord = False
        blnLastRecordRead = False
        blnEndOfFile = False
        intcountOfSecLine = 0
        intProdQty = 0
        intTotalRec = 0
        intNotImported = 0
        strMatchKey = ""
        intCountRec = 0

        For Each importMESData As StCl.scMESUpdateFull In MESOrderData

            ' Same counting as the overload above: reaching the list's size triggers the final
            ' flush.
            Threading.Thread.CurrentThread.Join(0)
            intCountRec = intCountRec + 1

            If MESOrderData.Count = intCountRec Then
                blnLastRecordRead = True
            End If

            lcMESOrdLine = New scMESOrderInfo

            'stock the model with data necessary to make comparison
            lcMESOrdLine.AssemblyLineId = importMESData.AssemblyLineId
            lcMESOrdLine.OrderFO = importMESData.hd_q2c_nbr
            lcMESOrdLine.OrderLineNum = importMESData.od_ln_dsply_seq_nbr
            lcMESOrdLine.OrderLineSL = importMESData.hd_sub_ln_itm_id
            lcMESOrdLine.OrderLineSS = importMESData.hd_orig_shpschd_id
            lcMESOrdLine.OrdShipSplt = importMESData.hd_shp_splt
            lcMESOrdLine.OrdSectsNum = importMESData.hd_sect_id
            lcMESOrdLine.OrdSectsProdNum = importMESData.hd_prdn_ord_nbr
            lcMESOrdLine.OrderLineTargetDt = importMESData.od_trgt_dt
            lcMESOrdLine.OrderLineShipDt = importMESData.od_curr_prom_dt
            lcMESOrdLine.RoutingWorkCenter = importMESData.dt_eto_workctr
            lcMESOrdLine.RoutingNextWorkCtr = importMESData.RoutingNextWorkCtr
            lcMESOrdLine.RoutingSchStartDt = importMESData.due_st
            lcMESOrdLine.RoutingSchFinishDt = importMESData.due_fn
            lcMESOrdLine.RoutingActStartDt = importMESData.act_st
            lcMESOrdLine.RoutingActFinishDt = importMESData.act_fn
            lcMESOrdLine.RoutingRunTimeMin = importMESData.run_tm_tot

            lcMESOrdLine.RoutingStatusCD = importMESData.dt_prdn_dtl_status_cd

            'setup a key structure
            If blnHasBeenMatched = False _
                Then

                lcMESPrevLine = lcMESOrdLine

                blnHasBeenMatched = True

            End If

            If lcMESPrevLine.OrderFO = lcMESOrdLine.OrderFO _
                    And lcMESPrevLine.OrderLineNum = lcMESOrdLine.OrderLineNum _
                    And lcMESPrevLine.OrderLineSL = lcMESOrdLine.OrderLineSL _
                    And lcMESPrevLine.OrderLineSS = lcMESOrdLine.OrderLineSS _
                    And lcMESPrevLine.OrdSectsNum = lcMESOrdLine.OrdSectsNum Then

                If lcMESPrevLine.OrdSectsProdNum <> lcMESOrdLine.OrdSectsProdNum Then
                    'increment the production line if the order and routing line match and the po is different
                    lcLogWriter.logData("Quantity " & lcMESPrevLine.OrdSectsProdNum & " and " & lcMESOrdLine.OrdSectsProdNum)
                    lcMESOrdLine.OrderLineQty = lcMESPrevLine.OrderLineQty + 1
                    lcMESPrevLine = lcMESOrdLine
                End If

            End If


            ' A key change or the last row sends the batch, exactly as in the overload above.
            If lcMESPrevLine.OrderFO <> lcMESOrdLine.OrderFO _
                    Or lcMESPrevLine.OrderLineNum <> lcMESOrdLine.OrderLineNum _
                    Or lcMESPrevLine.OrderLineSL <> lcMESOrdLine.OrderLineSL _
                    Or lcMESPrevLine.OrderLineSS <> lcMESOrdLine.OrderLineSS _
                    Or blnLastRecordRead = True Then


                If blnLastRecordRead = True And lcMESPrevLine.OrderFO = lcMESOrdLine.OrderFO _
                        And lcMESPrevLine.OrderLineNum = lcMESOrdLine.OrderLineNum _
                        And lcMESPrevLine.OrderLineSL = lcMESOrdLine.OrderLineSL _
                        And lcMESPrevLine.OrderLineSS = lcMESOrdLine.OrderLineSS Then
                    lsDelMESData.Add(lcMESOrdLine)
                    blnEndOfFile = True
                End If

                If lcMESPrevLine.OrderLineQty > 1 Then
                    For Each guSections As scMESOrderInfo In lsDelMESData
                        guSections.OrderLineQty = lcMESPrevLine.OrderLineQty
                    Next
                End If

                'add production quantity if greater than available sections
                updateMESData(lsDelMESData)

                'reset the next key stages for the next grouping
                lcMESPrevLine = lcMESOrdLine

                lsDelMESData.Clear()
                lsDelMESData.Add(lcMESOrdLine)
                If blnLastRecordRead = True And blnEndOfFile = False Then
                    updateMESData(lsDelMESData)
                End If

            Else

                lsDelMESData.Add(lcMESOrdLine)

            End If


            If blnCloseAfterOneRecord = True Then

            End If

            If blnLastRecordRead = True Then

                Exit For

            End If

        Next

    End Sub

#End Region

#Region "Add Update Data"


    ''' <summary>
    ''' Handles one group; only the first sorted row's key is used for the status lookup, so every
    ''' row is expected to share that key. An empty list returns at once.
    ''' </summary>
    Public Sub updateMESData(MESExtractData As ArrayList)

        'list object
        Dim lbSectionFound As Boolean
        Dim MESSectionList As ArrayList
        Dim MESSectionCount As Integer
        Dim MESSections As String

        Dim MESSectionsList As New ArrayList

        Dim lcMESTableData() As scMESTableStatus
        Dim lcMESinfoData As scMESOrderInfo


        ' Sorting by key, section number and production order number places equal production
        ' orders next to each other for the count below.
        Dim lcMESSectionsInfo = From row As scMESOrderInfo In MESExtractData
                    Order By row.OrderFO _
                    , row.OrderLineNum _
                    , row.OrderLineSL _
                    , row.OrderLineSS _
                    , row.OrdSectsNum _
                    , row.OrdSectsProdNum Select row

        ' Sorted rows are copied into an ArrayList, which the later queries and index reads use.
        If lcMESSectionsInfo.Count > 0 Then

            MESSectionsList.AddRange(lcMESSectionsInfo.ToArray)

        Else

            Exit Sub

        End If

        'from the list above, update the quantities of relationship the production data to the specific section

        MESSectionCount = 0
        MESSections = ""
        MESSectionList = New ArrayList
        ' MESSectionList gets one OrdSection entry for each run of equal production order numbers,
        ' so MESSectionCount counts production orders, not rows. Example: sorted rows with orders
        ' P1, P1, P2 give two entries and a count of two.
        For Each mesData As scMESOrderInfo In MESSectionsList
            If MESSections <> mesData.OrdSectsProdNum Then
                MESSections = mesData.OrdSectsProdNum
                MESSectionList.Add(mesData.OrdSection)
                MESSectionCount = MESSectionCount + 1
            End If
        Next


        lbSectionFound = False
        lcMESinfoData = New scMESOrderInfo
        ' The first sorted row supplies the order, line, sub line and ship schedule for both
        ' status lookups and the error log.
        lcMESinfoData = MESSectionsList(0)

        'here is the potential issue, the data needs to correlate to the existing sections
        lcMESTableData = StatusMES_o_l_rLOJ(lcMESinfoData.OrderFO, lcMESinfoData.OrderLineNum, lcMESinfoData.OrderLineSL, lcMESinfoData.OrderLineSS)

        ' With nothing stored, every section entry is inserted; lbSectionFound stays False, so the
        ' id stamping below does not run in this call.
        If lcMESTableData Is Nothing Then
            AddMESSections(MESSectionsList, MESSectionList)
            lbSectionFound = False
        ElseIf lcMESTableData.Length > MESSectionCount Then

            'there are more records in the table than there are new section records from the point file
            Dim intCount As Integer = 0
            Dim intSecId As Integer = 0

            ' Stored rows beyond the count are deleted by their section id; the 1-based loop is
            ' shifted by ElementAt(intCount - 1). Example: five stored rows and a count of three
            ' delete the rows at positions three and four (zero-based).
            For intCount = MESSectionCount + 1 To lcMESTableData.Length
                intSecId = lcMESTableData.ElementAt(intCount - 1).OrdSectsId
                dBDeleteDataBySectionId(intSecId, True, False, False)
            Next

            lbSectionFound = True

            'more sections in the table than section data which
            'should throw a data exception unless the data changes
            'the section number is only used for location and can
            'and should eventually be deprecated

        ElseIf lcMESTableData.Length < MESSectionCount Then

            'this is
            'probably never happen but the code might be beneficial
            'in the future if we start assigning section 2 or 3
            '...the problem is that we would have to delineate the
            'number of lines in the table verses the number of lines
            'in the file at the same point and then only process the data
            'that is recorded in the table

            Dim lcMESArrayList1 As New ArrayList

            Dim intRowindicator As Integer = 0
            Dim intSecId As Integer = 0

            'insert the new sections minus the ones matched that exist in teh table
            For intRowindicator = lcMESTableData.Length To MESSectionCount - 1
                ' Only the section entries past the stored rows are inserted. Example: two stored
                ' rows and a count of four add MESSectionList items two and three.
                lcMESArrayList1.Add(MESSectionList(intRowindicator))
            Next

            'add the sections to the mes table
            AddMESSections(MESSectionsList, lcMESArrayList1)

            lbSectionFound = True

        Else

            ' Counts already agree, so nothing is added or deleted before stamping.
            lbSectionFound = True

        End If


        'add the update of the production numbers now
        'the section need to be captured moving through all production lines
        'to determine if all the seciton are stocked, if so update the section to complete
        If lbSectionFound = True Then

            ' The lookup is repeated so the count check sees the rows just added or deleted.
            lcMESTableData = StatusMES_o_l_rLOJ(lcMESinfoData.OrderFO, lcMESinfoData.OrderLineNum, lcMESinfoData.OrderLineSL, lcMESinfoData.OrderLineSS)

            ' Stamping runs only when stored rows and section entries agree in number; otherwise
            ' the key is logged and nothing is updated.
            If lcMESTableData.Length = MESSectionCount Then

                'create structure outside of the loop
                Dim lcSectionInfo As New scOrdSectionsInfo

                Dim lintTableData As Integer = 0

                ' The i-th section entry is paired with the i-th stored row through lintTableData,
                ' so both lists must be in the same order.
                For Each lcMESSectionLines As scOrdSectionsInfo In MESSectionList

                    lcSectionInfo = lcMESSectionLines

                    Dim lclstUpdtMESRecords As New ArrayList()
                    ' Selects the rows that have a non-empty order number and the same section
                    ' number as this entry.
                    Dim lcqrySection = From row As scMESOrderInfo In MESSectionsList
                            Where row.OrderFO <> "" _
                                    And row.OrdSectsNum = lcSectionInfo.OrdSectsNum
                            Select row

                    If lcqrySection.Count > 0 Then

                        lclstUpdtMESRecords.AddRange(lcqrySection.ToArray())

                        For Each Section As scMESOrderInfo In lclstUpdtMESRecords
                            ' Every matching row takes the paired stored row's OrdSectsId before
                            ' UpdateMES_o_l_s_r receives the list.
                            Section.OrdSectsId = lcMESTableData(lintTableData).OrdSectsId
                        Next

                        UpdateMES_o_l_s_r(lclstUpdtMESRecords)


                    Else
                        ' A section entry with no matching rows stops the pass, so later entries
                        ' are not updated.
                        Exit For
                    End If
                    ' Advances to the stored row paired with the next section entry.
                    lintTableData = lintTableData + 1

                Next

            Else
                ' The logged key lists order number, line, ship schedule, then sub line.
                lcLogWriter.logData("Error importing data, aborting MES import for Order; " _
                                                                & lcMESinfoData.OrderFO & "-" _
                                                                & lcMESinfoData.OrderLineNum & "-" _
                                                                & lcMESinfoData.OrderLineSS & "-" _
                                                                & lcMESinfoData.OrderLineSL _
                                                                )

            End If

        End If

    End Sub

    ''' <summary>
    ''' For each section entry, collects the rows with a non-empty order number in that section
    ''' number and passes them to InsertMESLines in one call. Entries with no matching rows are
    ''' skipped.
    ''' </summary>
    Public Sub AddMESSections(MesExtractData As ArrayList, MESSectionList As ArrayList)

        'this would seem more like an update function?

        Dim intSectNum As Integer
        Dim insertMESOrderInfo As New ArrayList

        For Each MESSectionData As scOrdSectionsInfo In MESSectionList

            intSectNum = MESSectionData.OrdSectsNum

            Dim lcInsertMESOrderInfo = From row As scMESOrderInfo In MesExtractData
                    Where row.OrderFO <> "" _
                            And intSectNum = row.OrdSectsNum
                    Select row

            If lcInsertMESOrderInfo.Count > 0 Then

                ' One list is reused for every section, so it is cleared first; each insert then
                ' gets only the current section's rows.
                insertMESOrderInfo.Clear()

                insertMESOrderInfo.AddRange(lcInsertMESOrderInfo.ToArray())

                'make sure that the list is populated before insert
                InsertMESLines(insertMESOrderInfo)
            End If

        Next

    End Sub

#End Region


End Class
