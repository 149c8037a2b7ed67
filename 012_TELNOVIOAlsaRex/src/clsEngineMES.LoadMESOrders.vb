' Reads grouped production order data from the MES database over ODBC and returns one
' scMESUpdateFull per result row. Both overloads follow the same path: open a new connection,
' build one select that joins mespohdr, mespodtl and messordr, bind positional ? values in marker
' order, fill a DataSet, dispose the connection, then copy each row into a new object by matching
' column names. The first overload filters on five key values for one order line. The second takes
' an assembly line and a target date range. The list keeps the query's sort: q2c_nbr, display
' line, section, then earliest due start.
Imports TELNOVIO.StCl
Imports BWT2_LCL
Imports System.Data.Odbc

Imports System.Math


Partial Public Class clsEngineMES

    ''' <summary>
    ''' Returns every grouped row whose eto_ln, q2c_nbr, ln_dsply_seq_nbr, sub_ln_itm_id and
    ''' orig_shpschd_id equal the five arguments. Grouping includes work center and status code, so
    ''' one production order can give several entries, one for each work center and status pair in
    ''' its detail rows.
    ''' </summary>
    Public Function LoadMESOrders(AssyLine As String, Q2CNbr As String, Q2CLine As String, Q2CSL As String, Q2CSS As String) As List(Of scMESUpdateFull)

        '===== Local Variables =====

        Dim dsget As DataSet
        ' The connection is opened before Fill and released in the Finally after it, so each call
        ' runs its one query on a connection of its own.
        Dim connMES As OdbcConnection
        Dim cmd As OdbcCommand
        Dim da As OdbcDataAdapter

        Dim cmdText As String

        Dim sAL As String
        Dim sQN As String
        Dim sQL As String
        Dim sQS As String
        Dim sQR As String

        Dim colNames As List(Of String)

        Dim i As Int16

        Dim MESUFull As scMESUpdateFull
        Dim MESUFullList As List(Of scMESUpdateFull)

        '===== Initialize variables =====

        MESUFullList = New List(Of scMESUpdateFull)

        dsget = New DataSet

        connMES = New OdbcConnection
        connMES.ConnectionString = "Driver={Sybase ASE ODBC Driver};NA=mesdb.example,5000;Database=dbmes;Uid=<user>;Pwd=<password>;"

        cmd = New OdbcCommand
        cmd.Connection = connMES

        connMES.Open()

        da = New OdbcDataAdapter(cmd)
        ' CommandTimeout is in seconds, so the query may run about 33 minutes before it fails.
        da.SelectCommand.CommandTimeout = 2000

        '===== Get orders OA3 ======

        'Status ranks:
        '40 = Pending
        '25 = In Progress
        '17 = Paused
        '15 = Completed

        cmdText = "select distinct " _
            & " hd.eto_ln " _
            & " ,hd.q2c_nbr " _
            & " ,od.ln_dsply_seq_nbr " _
            & " ,hd.sub_ln_itm_id " _
            & " ,hd.orig_shpschd_id " _
            & " ,hd.shp_splt " _
            & " ,hd.sect_id " _
            & " ,hd.prdn_ord_nbr " _
            & " ,dt.eto_workctr " _
            & " ,dt.prdn_dtl_status_cd " _
            & " ,SUM(dt.run_tm_mins) as run_tm_tot " _
            & " ,MIN(dt.due_to_strt_dt) as due_st " _
            & " ,MAX(dt.due_to_fnsh_dt) as due_fn " _
            & " ,MIN(dt.act_strt_dt) as act_st " _
            & " ,MAX(dt.act_fnsh_dt) as act_fn " _
            & "from dbmes.dbo.mespohdr as hd " _
            & " join dbmes.dbo.mespodtl as dt " _
                & " on hd.prdn_ord_nbr = dt.prdn_ord_nbr " _
            & " join dbmes.dbo.messordr as od " _
                & " on od.q2c_nbr = hd.q2c_nbr" _
                & " and od.ln_nbr = hd.ln_nbr" _
                & " and od.bom_nbr = hd.bom_nbr " _
            & " group by " _
            & " hd.eto_ln " _
            & " ,hd.q2c_nbr " _
            & " ,od.ln_dsply_seq_nbr " _
            & " ,hd.sub_ln_itm_id " _
            & " ,hd.orig_shpschd_id " _
            & " ,hd.shp_splt " _
            & " ,hd.sect_id " _
            & " ,hd.prdn_ord_nbr " _
            & " ,dt.eto_workctr " _
            & " ,dt.prdn_dtl_status_cd " _
            & " having hd.eto_ln = ? AND hd.q2c_nbr = ? AND od.ln_dsply_seq_nbr = ? AND hd.sub_ln_itm_id = ? AND hd.orig_shpschd_id = ? " _
            & " order by hd.q2c_nbr, od.ln_dsply_seq_nbr, hd.sect_id, due_st "

        ' The having clause tests only grouped columns, so it filters whole groups after the sums,
        ' minimums and maximums are taken.
        cmd.CommandText = cmdText

        ' Create Command and add parameters
        cmd.Parameters.Clear()

        ' ODBC binds by position, not by name, so values must be added in the same order as the ?
        ' markers: line, q2c_nbr, display line, sub line item, ship schedule. Reordering these
        ' calls would silently compare the wrong columns.
        sAL = AssyLine
        cmd.Parameters.AddWithValue("eto_ln", sAL)

        sQN = Q2CNbr
        cmd.Parameters.AddWithValue("q2c_nbr", sQN)

        sQL = Q2CLine
        cmd.Parameters.AddWithValue("ln_dsply_seq_nbr", sQL)

        sQS = Q2CSL
        cmd.Parameters.AddWithValue("sub_ln_itm_id", sQS)

        sQR = Q2CSS
        cmd.Parameters.AddWithValue("orig_shpschd_id", sQR)

        ' The adapter was built around cmd, so this assignment sets the same command again.
        da.SelectCommand = cmd

        ' Tables(0) below must be this query's result. The DataSet is new, so clearing it keeps it
        ' empty before Fill.
        dsget.Tables.Clear()
        Try
            ' If nothing matches, Tables(0) has no rows and the method returns an empty list.
            da.Fill(dsget)
        Finally
            connMES.Dispose()
        End Try

        colNames = New List(Of String)

        i = 0

        ' Column names are captured once. The row loop reads values by index i and uses the name
        ' in entry to pick the target field.
        For Each col As DataColumn In dsget.Tables(0).Columns

            colNames.Add(col.ColumnName)
            i += 1

        Next

        For Each row As DataRow In dsget.Tables(0).Rows

            ' i restarts for each row and must stay in step with entry, because both walk the
            ' columns in the same order.
            i = 0

            MESUFull = New scMESUpdateFull

            ' Text values pass through Trim, which turns the value into a string and strips outer
            ' spaces, so a padded ' A12  ' is stored as 'A12'. The aggregates run_tm_tot, due_st,
            ' due_fn, act_st and act_fn are assigned as returned, and the field types decide any
            ' conversion.
            For Each entry In colNames

                'Build order from query

                If IsDBNull(row.Item(i)) Then
                    ' A null column keeps the field's default.
                ElseIf entry = "eto_ln" Then : MESUFull.hd_eto_ln = Trim(row.Item(i))
                ElseIf entry = "q2c_nbr" Then : MESUFull.hd_q2c_nbr = Trim(row.Item(i))
                ElseIf entry = "ln_dsply_seq_nbr" Then : MESUFull.od_ln_dsply_seq_nbr = Trim(row.Item(i))
                ElseIf entry = "sub_ln_itm_id" Then : MESUFull.hd_sub_ln_itm_id = Trim(row.Item(i))
                ElseIf entry = "orig_shpschd_id" Then : MESUFull.hd_orig_shpschd_id = Trim(row.Item(i))
                ElseIf entry = "shp_splt" Then : MESUFull.hd_shp_splt = Trim(row.Item(i))
                ElseIf entry = "sect_id" Then : MESUFull.hd_sect_id = Trim(row.Item(i))
                ElseIf entry = "prdn_ord_nbr" Then : MESUFull.hd_prdn_ord_nbr = Trim(row.Item(i))
                ElseIf entry = "disp_dt" Then : MESUFull.hd_disp_dt = Trim(row.Item(i))
                ElseIf entry = "eto_workctr" Then : MESUFull.dt_eto_workctr = Trim(row.Item(i))
                ElseIf entry = "run_tm_tot" Then : MESUFull.run_tm_tot = row.Item(i)
                ElseIf entry = "due_st" Then : MESUFull.due_st = row.Item(i)
                ElseIf entry = "due_fn" Then : MESUFull.due_fn = row.Item(i)
                ElseIf entry = "act_st" Then : MESUFull.act_st = row.Item(i)
                ElseIf entry = "act_fn" Then : MESUFull.act_fn = row.Item(i)
                ElseIf entry = "curr_prom_dt" Then : MESUFull.od_curr_prom_dt = Trim(row.Item(i))
                ElseIf entry = "trgt_dt" Then : MESUFull.od_trgt_dt = Trim(row.Item(i))
                ElseIf entry = "prdn_dtl_status_cd" Then : MESUFull.dt_prdn_dtl_status_cd = Trim(row.Item(i))
                ElseIf entry = "update_dt" Then : MESUFull.dt_update_dt = Trim(row.Item(i))
                End If

                ' i advances for every column, null or not. Otherwise a null would shift later
                ' values onto the wrong names.
                i += 1

            Next

            ' A new object is made for each row, so entries in the list never share fields.
            MESUFullList.Add(MESUFull)

        Next

        ' List order follows the query's order by clause, because rows are added in the order Fill
        ' returned them.
        Return MESUFullList

    End Function

    ''' <summary>
    ''' Returns grouped rows for one assembly line whose od.trgt_dt falls in the range from the
    ''' start day through the whole end day. The format strings keep only the date part, so any time
    ''' of day in either argument is dropped.
    ''' </summary>
    Public Function LoadMESOrders(AssyLine As String, _
                                  TargetDateStart As Date, _
                                  TargetDateEnd As Date) As List(Of scMESUpdateFull)

        '===== Local Variables =====

        Dim dsget As DataSet
        Dim connMES As OdbcConnection
        Dim cmd As OdbcCommand
        Dim da As OdbcDataAdapter

        Dim cmdText As String

        Dim sAL As String
        Dim sQN As String
        Dim sQL As String
        ' sS and sE hold the range bounds as yyyyMMdd text, which is passed to the server as
        ' string parameters.
        Dim sS As String
        Dim sE As String

        Dim colNames As List(Of String)

        Dim i As Int16

        Dim MESUFull As scMESUpdateFull
        Dim MESUFullList As List(Of scMESUpdateFull)

        'Date assign
        sS = TargetDateStart.ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)
        ' The end is pushed one day out and compared with <, so the whole end day counts. A start
        ' of 3/1 and an end of 3/5 give sE 3/6, so a target on 3/5 at any hour matches. Both
        ' strings use the yyyyMMdd form, whatever the current culture.
        sE = TargetDateEnd.AddDays(1).ToString("yyyyMMdd", System.Globalization.CultureInfo.InvariantCulture)

        '===== Initialize variables =====

        MESUFullList = New List(Of scMESUpdateFull)

        dsget = New DataSet

        connMES = New OdbcConnection
        connMES.ConnectionString = "Driver={Sybase ASE ODBC Driver};NA=mesdb.example,5000;Database=dbmes;Uid=<user>;Pwd=<password>;"

        cmd = New OdbcCommand
        cmd.Connection = connMES

        connMES.Open()

        da = New OdbcDataAdapter(cmd)
        ' As in the other overload, the timeout is in seconds.
        da.SelectCommand.CommandTimeout = 2000

        '===== Get orders OA3 ======

        'Status ranks:
        '40 = Pending
        '25 = In Progress
        '17 = Paused
        '15 = Completed

        cmdText = "select distinct " _
            & " hd.eto_ln " _
            & " ,hd.q2c_nbr " _
            & " ,od.ln_dsply_seq_nbr " _
            & " ,hd.sub_ln_itm_id " _
            & " ,hd.orig_shpschd_id " _
            & " ,hd.shp_splt " _
            & " ,hd.sect_id " _
            & " ,hd.prdn_ord_nbr " _
            & " ,dt.eto_workctr " _
            & " ,SUM(dt.run_tm_mins) as run_tm_tot " _
            & " ,MIN(dt.due_to_strt_dt) as due_st " _
            & " ,MAX(dt.due_to_fnsh_dt) as due_fn " _
            & " ,MIN(dt.act_strt_dt) as act_st " _
            & " ,MAX(dt.act_fnsh_dt) as act_fn " _
            & " ,dt.prdn_dtl_status_cd " _
            & " from dbmes.dbo.mespohdr as hd " _
            & " join dbmes.dbo.mespodtl as dt " _
                & " on hd.prdn_ord_nbr = dt.prdn_ord_nbr " _
            & " join dbmes.dbo.messordr as od " _
                & " on od.q2c_nbr = hd.q2c_nbr" _
                & " and od.ln_nbr = hd.ln_nbr" _
                & " and od.bom_nbr = hd.bom_nbr " _
            & " group by " _
            & " hd.eto_ln " _
            & " ,hd.q2c_nbr " _
            & " ,od.ln_dsply_seq_nbr " _
            & " ,hd.sub_ln_itm_id " _
            & " ,hd.orig_shpschd_id " _
            & " ,hd.shp_splt " _
            & " ,hd.sect_id " _
            & " ,hd.prdn_ord_nbr " _
            & " ,dt.eto_workctr " _
            & " ,dt.prdn_dtl_status_cd " _
            & " having hd.eto_ln = ? AND od.trgt_dt >= ? AND od.trgt_dt < ? " _
            & " order by hd.q2c_nbr, od.ln_dsply_seq_nbr, hd.sect_id, due_st "

        ' Here the having clause has three ? markers: assembly line, then the start and end of the
        ' target range.
        cmd.CommandText = cmdText

        ' Create Command and add parameters
        cmd.Parameters.Clear()

        sAL = AssyLine
        ' Parameters must stay in marker order: line first, then range start, then range end.
        cmd.Parameters.AddWithValue("eto_ln", sAL)

        sQN = sS
        ' Position, not name, binds this to od.trgt_dt >= ?. Here sQN holds the start date, not a
        ' quote number.
        cmd.Parameters.AddWithValue("trgt_dt_st", sQN)

        ' sQL holds the exclusive end date here, not a display line.
        sQL = sE
        cmd.Parameters.AddWithValue("trgt_dt_en", sQL)


        da.SelectCommand = cmd

        ' The DataSet is new, so Tables(0) can only be this query's result.
        dsget.Tables.Clear()
        Try
            ' An empty range, where the end is before the start, matches no rows and gives an
            ' empty list.
            da.Fill(dsget)
        Finally
            connMES.Dispose()
        End Try

        colNames = New List(Of String)

        i = 0

        ' Names come from the result columns, so only columns in the select list can ever be
        ' mapped below.
        For Each col As DataColumn In dsget.Tables(0).Columns

            colNames.Add(col.ColumnName)
            i += 1

        Next

        For Each row As DataRow In dsget.Tables(0).Rows

            i = 0

            MESUFull = New scMESUpdateFull

            ' Mapping matches the first overload: text columns are trimmed, aggregates are copied
            ' as they are, and nulls leave the default.
            For Each entry In colNames

                'Build order from query

                If IsDBNull(row.Item(i)) Then
                    ' A null column keeps the field's default.
                ElseIf entry = "eto_ln" Then : MESUFull.hd_eto_ln = Trim(row.Item(i))
                ElseIf entry = "q2c_nbr" Then : MESUFull.hd_q2c_nbr = Trim(row.Item(i))
                ElseIf entry = "ln_dsply_seq_nbr" Then : MESUFull.od_ln_dsply_seq_nbr = Trim(row.Item(i))
                ElseIf entry = "sub_ln_itm_id" Then : MESUFull.hd_sub_ln_itm_id = Trim(row.Item(i))
                ElseIf entry = "orig_shpschd_id" Then : MESUFull.hd_orig_shpschd_id = Trim(row.Item(i))
                ElseIf entry = "shp_splt" Then : MESUFull.hd_shp_splt = Trim(row.Item(i))
                ElseIf entry = "sect_id" Then : MESUFull.hd_sect_id = Trim(row.Item(i))
                ElseIf entry = "prdn_ord_nbr" Then : MESUFull.hd_prdn_ord_nbr = Trim(row.Item(i))
                ElseIf entry = "disp_dt" Then : MESUFull.hd_disp_dt = Trim(row.Item(i))
                ElseIf entry = "eto_workctr" Then : MESUFull.dt_eto_workctr = Trim(row.Item(i))
                ElseIf entry = "run_tm_tot" Then : MESUFull.run_tm_tot = row.Item(i)
                ElseIf entry = "due_st" Then : MESUFull.due_st = row.Item(i)
                ElseIf entry = "due_fn" Then : MESUFull.due_fn = row.Item(i)
                ElseIf entry = "act_st" Then : MESUFull.act_st = row.Item(i)
                ElseIf entry = "act_fn" Then : MESUFull.act_fn = row.Item(i)
                ElseIf entry = "curr_prom_dt" Then : MESUFull.od_curr_prom_dt = Trim(row.Item(i))
                ElseIf entry = "trgt_dt" Then : MESUFull.od_trgt_dt = Trim(row.Item(i))
                ElseIf entry = "prdn_dtl_status_cd" Then : MESUFull.dt_prdn_dtl_status_cd = Trim(row.Item(i))
                ElseIf entry = "update_dt" Then : MESUFull.dt_update_dt = Trim(row.Item(i))
                End If

                ' Kept in step with entry even when a value is null.
                i += 1

            Next

            MESUFullList.Add(MESUFull)

        Next

        ' Entries come back sorted by q2c_nbr, display line, section and earliest due start, as
        ' the query orders them.
        Return MESUFullList

    End Function

End Class
