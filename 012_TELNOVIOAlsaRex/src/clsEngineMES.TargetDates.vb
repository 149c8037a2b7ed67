' Reads and writes production data in a Sybase MES database over ODBC, and decides a flow lane for
' a production order. Each method builds its own OdbcConnection from the same connection string,
' opens it before its Try block and disposes the command and connection in Finally, so the methods
' share no connection or other state. FindTargetDate prints one fixed sales-order row column by
' column. UpdTargetDate and UpdFinishDate each write a single date through one positional
' parameter against fixed keys. FindFlowLane and UpdateTargetDate run a statement for the given
' production order, map each result row into an scMESBOM and test each non-empty parent part
' number against the list that LoadCPLX builds in code; the first hit calls
' clsEngineAlsaRex.UpdateProdFlow and yields Green, otherwise NONE.
Imports TELNOVIO.StCl
Imports TELNOVIO.SharedComponent
Imports TELNOVIO.Q2CdB
Imports BWT2_LCL
Imports System.Data.Odbc
Partial Public Class clsEngineMES


    ''' <summary>
    ''' Prints the column list, then every value with its .NET type, for the rows picked by fixed
    ''' key values. It changes nothing and returns nothing, so the console is its only output.
    ''' </summary>
    Public Sub FindTargetDate()
        Dim Dr As DataRow
        Dim Name As String
        Dim ds As DataSet = New DataSet
        Dim MESConnection As OdbcConnection = New OdbcConnection
        ' The same connection string is repeated in every method of the class, so a change of
        ' server or account has to be made in each copy.
        MESConnection.ConnectionString = "Driver={Sybase ASE ODBC Driver};NA=mesdb01.plant.example,5000;Database=dbmes;Uid=YOUR_USER;Pwd=YOUR_PASSWORD;"

        Dim cmdToExecute As OdbcCommand
        cmdToExecute = New OdbcCommand
        cmdToExecute.Connection = MESConnection
        ' The connection is opened before Try, so the Finally block below runs only for failures
        ' after Open has succeeded.
        MESConnection.Open()
        Try
        ' create data adapter
        Dim myDA As OdbcDataAdapter = New OdbcDataAdapter(cmdToExecute)
        ' The adapter's constructor stores cmdToExecute as its SelectCommand, so this sets the
        ' timeout, in seconds, on that same command object, and it still holds after the command
        ' text is assigned below.
        myDA.SelectCommand.CommandTimeout = 2000

        Dim sSql As String
        ' The key values are written into the SQL text, so this reads the same rows on every call.
        sSql = "SELECT * FROM dbmes.dbo.messordr WHERE plnt='0085' AND q2c_nbr='34181855' AND ln_dsply_seq_nbr='001' AND sub_ln_itm_id='00' AND orig_shpschd_id='01' "

        cmdToExecute.CommandText = sSql
        myDA.SelectCommand = cmdToExecute

        ' clear dataset of values (Or, create new dataset)
        ds.Tables.Clear()
        ' fill dataset
        myDA.Fill(ds)

        ' Column names are gathered first so the row loop below can print each value next to its
        ' name by position.
        Dim listCol As New List(Of String)
        ' index starts at 0, the default for Int16, and is printed as the column ordinal.
        Dim index As Int16
        For Each dc As DataColumn In ds.Tables(0).Columns
            Console.WriteLine(index & "  " & dc.ColumnName)
            listCol.Add(dc.ColumnName)
            index = index + 1
        Next

        Dim listFG As New List(Of scMESBOM)
        Dim msg As String
        ' dr here is the Dr declared at the top, because Visual Basic names are case-insensitive.
        For Each dr In ds.Tables(0).Rows
            ' index is reset for each row, so every row's output starts again at ordinal 0.
            index = 0
            For Each sColName In listCol
                ' GetType.FullName shows the CLR type the ODBC driver mapped each column to; a
                ' database null shows as System.DBNull.
                Console.WriteLine(index & " - " & sColName & vbTab & vbTab & " " & dr(index) & vbTab & vbTab & dr(index).GetType.FullName)
                index = index + 1
            Next
        Next
        myDA.Dispose()
        Finally
            ' Runs on success and on any exception thrown after Open, so the ODBC connection is
            ' released before the exception leaves the method.
            cmdToExecute.Dispose()
            MESConnection.Close()
            MESConnection.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Sets trgt_dt on the sales-order rows matched by fixed key values and passes the date as a
    ''' parameter rather than as text in the SQL. The number of rows changed is not returned.
    ''' </summary>
    Public Sub UpdTargetDate()
        Dim Dr As DataRow
        Dim Name As String
        Dim ds As DataSet = New DataSet
        Dim MESConnection As OdbcConnection = New OdbcConnection
        MESConnection.ConnectionString = "Driver={Sybase ASE ODBC Driver};NA=mesdb01.plant.example,5000;Database=dbmes;Uid=YOUR_USER;Pwd=YOUR_PASSWORD;"

        Dim cmdToExecute As OdbcCommand
        cmdToExecute = New OdbcCommand
        cmdToExecute.Connection = MESConnection
        MESConnection.Open()
        Try

        Dim myDA As OdbcDataAdapter = New OdbcDataAdapter(cmdToExecute)
        ' One command object serves as both select and update command, so this timeout also
        ' applies to the UPDATE run below.
        myDA.SelectCommand.CommandTimeout = 2000

        Dim sSql As String
        ' The single ? marker is the only bound value. ODBC binds parameters by position, so the
        ' name given to AddWithValue does not decide which marker receives the value.
        sSql = "UPDATE dbmes.dbo.messordr SET trgt_dt = ? WHERE plnt='0085' AND q2c_nbr='34181855' AND ln_dsply_seq_nbr='001' AND sub_ln_itm_id='00' AND orig_shpschd_id='01' "

        cmdToExecute.CommandText = sSql
        ' Clearing keeps the parameter count at one, matching the single marker.
        cmdToExecute.Parameters.Clear()

        ' The string is converted to Date using the current culture; its day and month are equal,
        ' so day-first and month-first cultures yield the same value.
        Dim paramValue As Date = "07/07/2014"
        cmdToExecute.Parameters.AddWithValue("trgt_dt", paramValue)

        myDA.UpdateCommand = cmdToExecute
        myDA.AcceptChangesDuringUpdate = True
        ' The statement runs directly on the command through ExecuteNonQuery; nothing is read back
        ' and no DataSet rows take part.
        myDA.UpdateCommand.ExecuteNonQuery()

        myDA.Dispose()
        Finally
            cmdToExecute.Dispose()
            MESConnection.Close()
            MESConnection.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Works like UpdTargetDate, but writes due_to_fnsh_dt in the production-order header table,
    ''' keyed by the numeric line number ln_nbr rather than the display-sequence string used in
    ''' messordr.
    ''' </summary>
    Public Sub UpdFinishDate()
        Dim Dr As DataRow
        Dim Name As String
        Dim ds As DataSet = New DataSet
        Dim MESConnection As OdbcConnection = New OdbcConnection
        MESConnection.ConnectionString = "Driver={Sybase ASE ODBC Driver};NA=mesdb01.plant.example,5000;Database=dbmes;Uid=YOUR_USER;Pwd=YOUR_PASSWORD;"

        Dim cmdToExecute As OdbcCommand
        cmdToExecute = New OdbcCommand
        cmdToExecute.Connection = MESConnection
        MESConnection.Open()
        Try

        Dim myDA As OdbcDataAdapter = New OdbcDataAdapter(cmdToExecute)
        myDA.SelectCommand.CommandTimeout = 2000

        Dim sSql As String
        ' ln_nbr is compared as a number, while the other keys are quoted strings.
        sSql = "UPDATE dbmes.dbo.mespohdr SET due_to_fnsh_dt = ? WHERE plnt='0085' AND q2c_nbr='34181855' AND ln_nbr=2 AND sub_ln_itm_id='00' AND orig_shpschd_id='01' "

        cmdToExecute.CommandText = sSql
        cmdToExecute.Parameters.Clear()

        Dim paramValue As Date = "07/07/2014"
        cmdToExecute.Parameters.AddWithValue("due_to_fnsh_dt", paramValue)

        myDA.UpdateCommand = cmdToExecute
        myDA.AcceptChangesDuringUpdate = True
        ' A database error surfaces here and leaves through Finally, which still closes the
        ' connection.
        myDA.UpdateCommand.ExecuteNonQuery()

        myDA.Dispose()
        Finally
            cmdToExecute.Dispose()
            MESConnection.Close()
            MESConnection.Dispose()
        End Try

    End Sub
    ''' <summary>
    ''' Runs its statement for the given production order through the adapter, then decides the flow
    ''' lane with the same row mapping and parent-part matching as FindFlowLane, including the call
    ''' to UpdateProdFlow on the first hit.
    ''' </summary>
    Public Function UpdateTargetDate(ByVal ProductionOrder As String) As emSWBDFlowLane
        Dim ds As DataSet = New DataSet
        Dim MESConnection As OdbcConnection = New OdbcConnection
        MESConnection.ConnectionString = "Driver={Sybase ASE ODBC Driver};NA=mesdb01.plant.example,5000;Database=dbmes;Uid=YOUR_USER;Pwd=YOUR_PASSWORD;"

        Dim cmdToExecute As OdbcCommand
        cmdToExecute = New OdbcCommand
        cmdToExecute.Connection = MESConnection
        MESConnection.Open()
        Try

        Dim myDA As OdbcDataAdapter = New OdbcDataAdapter(cmdToExecute)
        myDA.SelectCommand.CommandTimeout = 2000

        Dim sSql As String
        sSql = "UPDATE dbmes.dbo.messordr SET trgt_dt = '07/07/2014' WHERE hdr.plnt='0085' AND q2c_nbr=? AND ln_dsply_seq_nbr=? AND q2c_nbr=? AND q2c_nbr=? "

        cmdToExecute.CommandText = sSql
        Dim sProdOrder As String
        sProdOrder = ProductionOrder
        cmdToExecute.Parameters.Clear()
        Dim paramValue As String = sProdOrder
        cmdToExecute.Parameters.AddWithValue("prdn_ord_nbr", paramValue)
        myDA.SelectCommand = cmdToExecute

        ds.Tables.Clear()
        ' Whatever result set the statement returns is loaded into ds and processed below in the
        ' same way as FindFlowLane's query result.
        myDA.Fill(ds)

        Dim listCol As New List(Of String)
        Dim index As Int16
        For Each dc As DataColumn In ds.Tables(0).Columns
            listCol.Add(dc.ColumnName)
            index = index + 1
        Next

        Dim listFG As New List(Of scMESBOM)
        Dim oBOM As scMESBOM
        For Each dr As DataRow In ds.Tables(0).Rows
            index = 0
            oBOM = New scMESBOM
            For Each sColName As String In listCol
                If sColName = "plnt" Then
                    oBOM.plnt = Trim(CStr(dr(index)))
                ElseIf sColName = "q2c_nbr" Then
                    oBOM.q2c_nbr = Trim(CStr(dr(index)))
                ElseIf sColName = "ln_dsply_seq_nbr" Then
                    oBOM.ln_dsply_seq_nbr = Trim(CStr(dr(index)))
                ElseIf sColName = "sub_ln_itm_id" Then
                    oBOM.sub_ln_itm_id = Trim(CStr(dr(index)))
                ElseIf sColName = "orig_shpschd_id" Then
                    oBOM.orig_shpschd_id = Trim(CStr(dr(index)))
                ElseIf sColName = "prdn_ord_nbr" Then
                    oBOM.prdn_ord_nbr = Trim(CStr(dr(index)))
                ElseIf sColName = "sect_id" Then
                    oBOM.sect_id = Trim(CStr(dr(index)))
                ElseIf sColName = "parent_part_nbr" Then
                    oBOM.parent_part_nbr = Trim(CStr(dr(index)))
                End If
                index = index + 1
            Next
            listFG.Add(oBOM)
        Next

        Dim listCPLX As List(Of scAssyCPLX) = New List(Of scAssyCPLX)
        listCPLX = LoadCPLX()
        ' Same filtering and first-match rule as in FindFlowLane; listParent keeps the row order
        ' the statement returns.
        Dim listParent As List(Of String) = listFG.Where(Function(b) b.parent_part_nbr <> "").Select(Function(b) b.parent_part_nbr).ToList
        Dim qMatch As IEnumerable(Of String)
        Dim listMatch As List(Of String)
        Dim oAlsaRex As clsEngineAlsaRex
        For Each sPart As String In listParent
            qMatch = listCPLX.Where(Function(c) c.AssyPartNum = sPart).Select(Function(c) c.AssyPartNum)
            If qMatch IsNot Nothing Then
                If qMatch.Count > 0 Then
                    listMatch = New List(Of String)
                    listMatch = qMatch.ToList
                    oAlsaRex = New clsEngineAlsaRex
                    oAlsaRex.UpdateProdFlow(ProductionOrder, sPart, 2)
                    oAlsaRex = Nothing
                    Return emSWBDFlowLane.Green
                End If
            End If
        Next
        ' Reached when there are no rows, every parent part is empty, or no parent appears in
        ' LoadCPLX.
        Return emSWBDFlowLane.NONE
        Finally
            cmdToExecute.Dispose()
            MESConnection.Close()
            MESConnection.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Decides the flow lane for one production order. It reads the BOM parent parts of that order;
    ''' if any parent is listed by LoadCPLX, it records the order through UpdateProdFlow and returns
    ''' Green, otherwise it returns NONE without any write.
    ''' </summary>
    Public Function FindFlowLane(ByVal ProductionOrder As String) As emSWBDFlowLane
        Dim ds As DataSet = New DataSet
        Dim MESConnection As OdbcConnection = New OdbcConnection
        MESConnection.ConnectionString = "Driver={Sybase ASE ODBC Driver};NA=mesdb01.plant.example,5000;Database=dbmes;Uid=YOUR_USER;Pwd=YOUR_PASSWORD;"

        Dim cmdToExecute As OdbcCommand
        cmdToExecute = New OdbcCommand
        cmdToExecute.Connection = MESConnection
        MESConnection.Open()
        Try

        Dim myDA As OdbcDataAdapter = New OdbcDataAdapter(cmdToExecute)
        myDA.SelectCommand.CommandTimeout = 2000

        Dim sSql As String
        ' The header joins the sales order and the BOM detail on bom_nbr, and the WHERE clause
        ' ties detail and order rows to the header's ln_nbr and detail rows to its sect_id.
        ' DISTINCT removes only identical rows, so one parent part can still appear on several
        ' rows. ORDER BY parent_part_nbr decides which match the loop meets first: with parents
        ' 80236-084-5 and 80252-002-5 both listed, 80236-084-5 is the one passed to
        ' UpdateProdFlow.
        sSql = "SELECT DISTINCT hdr.plnt ,hdr.q2c_nbr ,odr.ln_dsply_seq_nbr ,hdr.sub_ln_itm_id ,hdr.orig_shpschd_id ,hdr.prdn_ord_nbr ,hdr.sect_id ,dtl.parent_part_nbr FROM dbmes.dbo.mespohdr as hdr JOIN dbmes.dbo.messordr as odr ON hdr.bom_nbr = odr.bom_nbr JOIN dbmes.dbo.mesbomdtl as dtl ON hdr.bom_nbr = dtl.bom_nbr WHERE hdr.plnt='0085' AND hdr.prdn_ord_nbr=? AND hdr.ln_nbr = dtl.ln_nbr AND hdr.sect_id = dtl.sect_id AND hdr.ln_nbr = odr.ln_nbr ORDER BY dtl.parent_part_nbr ASC"

        cmdToExecute.CommandText = sSql
        Dim sProdOrder As String
        sProdOrder = ProductionOrder
        cmdToExecute.Parameters.Clear()
        Dim paramValue As String = sProdOrder
        ' The production order binds to the single ? marker; ODBC matches it by position, not by
        ' the name.
        cmdToExecute.Parameters.AddWithValue("prdn_ord_nbr", paramValue)
        myDA.SelectCommand = cmdToExecute

        ds.Tables.Clear()
        ' Fill creates the first table even when no row matches, so Tables(0) below exists and the
        ' loops simply run zero times.
        myDA.Fill(ds)

        Dim listCol As New List(Of String)
        Dim index As Int16
        ' listCol mirrors the table's column order, so position index in the row loop addresses
        ' the same column as the name being tested.
        For Each dc As DataColumn In ds.Tables(0).Columns
            listCol.Add(dc.ColumnName)
            index = index + 1
        Next

        Dim listFG As New List(Of scMESBOM)
        Dim oBOM As scMESBOM
        ' Each row becomes one scMESBOM. Columns other than the eight named ones are ignored, and
        ' a field whose column is absent keeps whatever default scMESBOM gives it.
        For Each dr As DataRow In ds.Tables(0).Rows
            index = 0
            oBOM = New scMESBOM
            For Each sColName As String In listCol
                If sColName = "plnt" Then
                    ' CStr throws on a database null, so a null in any mapped column aborts the
                    ' lookup with an exception after Finally closes the connection. Trim strips
                    ' surrounding spaces so that parent_part_nbr can equal an AssyPartNum exactly.
                    oBOM.plnt = Trim(CStr(dr(index)))
                ElseIf sColName = "q2c_nbr" Then
                    oBOM.q2c_nbr = Trim(CStr(dr(index)))
                ElseIf sColName = "ln_dsply_seq_nbr" Then
                    oBOM.ln_dsply_seq_nbr = Trim(CStr(dr(index)))
                ElseIf sColName = "sub_ln_itm_id" Then
                    oBOM.sub_ln_itm_id = Trim(CStr(dr(index)))
                ElseIf sColName = "orig_shpschd_id" Then
                    oBOM.orig_shpschd_id = Trim(CStr(dr(index)))
                ElseIf sColName = "prdn_ord_nbr" Then
                    oBOM.prdn_ord_nbr = Trim(CStr(dr(index)))
                ElseIf sColName = "sect_id" Then
                    oBOM.sect_id = Trim(CStr(dr(index)))
                ElseIf sColName = "parent_part_nbr" Then
                    oBOM.parent_part_nbr = Trim(CStr(dr(index)))
                End If
                index = index + 1
            Next
            listFG.Add(oBOM)
        Next

        Dim listCPLX As List(Of scAssyCPLX) = New List(Of scAssyCPLX)
        ' The part list is rebuilt on every call; nothing is cached between lookups.
        listCPLX = LoadCPLX()
        ' Empty parent numbers are dropped. Duplicates stay, so the same part may be tested more
        ' than once, which does not change the outcome because the first match returns.
        Dim listParent As List(Of String) = listFG.Where(Function(b) b.parent_part_nbr <> "").Select(Function(b) b.parent_part_nbr).ToList
        Dim qMatch As IEnumerable(Of String)
        Dim listMatch As List(Of String)
        Dim oAlsaRex As clsEngineAlsaRex
        For Each sPart As String In listParent
            ' Matching compares the whole part number with =. Complexity and Active on the entries
            ' are not consulted, so every listed part counts.
            qMatch = listCPLX.Where(Function(c) c.AssyPartNum = sPart).Select(Function(c) c.AssyPartNum)
            If qMatch IsNot Nothing Then
                ' Count enumerates the filtered list on each test, and any count above zero is a
                ' match, so duplicate entries in LoadCPLX have no extra effect.
                If qMatch.Count > 0 Then
                    listMatch = New List(Of String)
                    listMatch = qMatch.ToList
                    oAlsaRex = New clsEngineAlsaRex
                    ' The update runs while this method's MES connection is still open, because
                    ' Finally runs only once the Return below executes. The loop stops at the
                    ' first listed part, so later parents of the same order never reach
                    ' UpdateProdFlow.
                    oAlsaRex.UpdateProdFlow(ProductionOrder, sPart, 2)
                    oAlsaRex = Nothing
                    Return emSWBDFlowLane.Green
                End If
            End If
        Next
        ' Returned when the query yields no rows, all parent parts are empty, or none appears in
        ' the LoadCPLX list; no write is made in that case.
        Return emSWBDFlowLane.NONE
        Finally
            ' A Return inside Try still runs this Finally, so both exits release the connection.
            cmdToExecute.Dispose()
            MESConnection.Close()
            MESConnection.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Builds a fresh in-memory list of assembly part numbers on each call, used as the match set
    ''' in FindFlowLane and UpdateTargetDate. All 60 entries get Complexity 1 and Active True, and
    ''' the list keeps the order of the Add calls. 80252-002-5 is added twice, which only lengthens
    ''' the linear scan done by the callers.
    ''' </summary>
    Public Function LoadCPLX() As List(Of scAssyCPLX)
        Dim oCPLX As scAssyCPLX
        Dim listCPLX As List(Of scAssyCPLX) = New List(Of scAssyCPLX)
        oCPLX = New scAssyCPLX

        ' Each entry is a new scAssyCPLX object, so entries never share state; adding a part means
        ' repeating this block with its number.
        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80237-191-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80237-192-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80237-280-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80237-235-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80237-349-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80237-938-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80237-939-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80237-940-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80237-941-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80237-942-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80237-943-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80237-944-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80237-945-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80247-718-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80235-615-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80235-618-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80235-778-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80235-784-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80235-885-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80235-886-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80236-028-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80236-029-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80236-031-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80236-032-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80236-034-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80236-080-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80236-083-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80236-084-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80236-084-6"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80246-030-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80236-088-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80236-158-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "SCB-00000-25883"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80252-002-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80252-617-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80252-430-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80252-003-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        ' Second entry for this part number. Matching only asks whether at least one entry is
        ' equal, so the result is the same as with one entry.
        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80252-002-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80252-152-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80252-131-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80391-036-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80391-037-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80392-464-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80252-979-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80252-975-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80252-976-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80252-781-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80252-781-6"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80252-780-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80248-939-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80242-715-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80242-718-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80242-719-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80242-918-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80242-918-6"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80242-920-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80242-921-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80242-942-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80242-947-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        oCPLX = New scAssyCPLX
        oCPLX.AssyPartNum = "80262-237-5"
        oCPLX.Complexity = 1
        oCPLX.Active = True
        listCPLX.Add(oCPLX)

        ' The caller receives a new list on each call, so changes it makes do not affect later
        ' calls.
        Return listCPLX
    End Function
End Class
