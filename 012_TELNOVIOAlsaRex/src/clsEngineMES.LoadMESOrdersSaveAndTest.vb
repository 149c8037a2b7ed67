' Reads production order rows for one order number, display line, sub-line item and original
' shipment schedule from an ODBC database and turns each result row into a scMESUpdateFull. Both
' functions take the same path. They open a connection in a Using block and build SQL that joins
' the hd, dt and od tables. They bind the four caller strings to the ? placeholders, fill a
' DataSet through an OdbcDataAdapter, and copy each column into a field by matching its name.
' LoadMESOrdersSave adds summed run time and earliest or latest due and actual dates.
' LoadMESOrdersTest returns only grouped key, work center and status columns. The functions share
' no state, and each call opens and disposes its own connection.
Imports TELNOVIO.StCl
Imports System.Data.Odbc

Partial Public Class clsEngineMES

    ''' <summary>
    ''' Returns one scMESUpdateFull per result row, in the query's order, and returns an empty list
    ''' when nothing matches.
    ''' </summary>
    Public Function LoadMESOrdersSave(Q2CNbr As String, Q2CLine As String, Q2CSL As String, Q2CSS As String) As List(Of scMESUpdateFull)
        ' Load from db, with DataAdapter
        Dim Lst1 As New List(Of TELNOVIO.StCl.scMESUpdateFull)
        ' Used as the column index into each DataRow, so it must stay in step with the position of
        ' the column name in lstFields1.
        Dim i As Int16

        Dim objDS1 As New System.Data.DataSet
        ' The Using block disposes the connection when the function returns, including the Return
        ' inside it, or when Fill throws.
        Using cn As OdbcConnection = New OdbcConnection
        ' Connecnction string style
        cn.ConnectionString = "Driver={Sybase ASE ODBC Driver};NA=mesdb01.plant.example,5000;Database=dbmes;Uid=<user>;Pwd=<password>;"

        Dim da As OdbcDataAdapter
        Dim cmd As New OdbcCommand

        cmd.Connection = cn
        ' The connection is opened before the adapter runs; Fill then uses it as is and leaves it
        ' open for the Using block to close.
        cn.Open()

        da = New OdbcDataAdapter(cmd)
        ' CommandTimeout is counted in seconds, so a slow aggregate query may run for a long time
        ' before it fails.
        da.SelectCommand.CommandTimeout = 2000

        ' --------------------------------------

        Dim SQLCmd As String

        ' Every column from eto_ln through update_dt is also in the GROUP BY. A result row is
        ' therefore one distinct combination of header, work center, status and update date, and
        ' SUM, MIN and MAX fold only the detail rows of that combination.
        SQLCmd = "select distinct  hd.eto_ln "
        SQLCmd = SQLCmd & " ,hd.q2c_nbr "
        SQLCmd = SQLCmd & " ,od.ln_dsply_seq_nbr "
        SQLCmd = SQLCmd & " ,hd.sub_ln_itm_id "
        SQLCmd = SQLCmd & " ,hd.orig_shpschd_id "
        SQLCmd = SQLCmd & " ,hd.shp_splt "
        SQLCmd = SQLCmd & " ,hd.sect_id "
        SQLCmd = SQLCmd & " ,hd.prdn_ord_nbr "
        SQLCmd = SQLCmd & " ,hd.disp_dt "
        SQLCmd = SQLCmd & " ,dt.eto_workctr "
        SQLCmd = SQLCmd & " ,od.curr_prom_dt "
        SQLCmd = SQLCmd & " ,od.trgt_dt "
        SQLCmd = SQLCmd & " ,dt.prdn_dtl_status_cd "
        SQLCmd = SQLCmd & " ,dt.update_dt "
        ' Worked example: two detail rows in one group with run_tm_mins 30 and 45 give run_tm_tot
        ' 75. Their due_to_strt_dt values give due_st as the earlier one, and their due_to_fnsh_dt
        ' values give due_fn as the later one.
        SQLCmd = SQLCmd & " ,SUM(dt.run_tm_mins) as run_tm_tot "
        SQLCmd = SQLCmd & " ,MIN(dt.due_to_strt_dt) as due_st "
        SQLCmd = SQLCmd & " ,MAX(dt.due_to_fnsh_dt) as due_fn "
        SQLCmd = SQLCmd & " ,MIN(dt.act_strt_dt) as act_st "
        SQLCmd = SQLCmd & " ,MAX(dt.act_fnsh_dt) as act_fn "
        SQLCmd = SQLCmd & "from dbmes.dbo.mespohdr as hd "
        SQLCmd = SQLCmd & " join dbmes.dbo.mespodtl as dt "
        SQLCmd = SQLCmd & " on hd.prdn_ord_nbr = dt.prdn_ord_nbr "
        SQLCmd = SQLCmd & " join dbmes.dbo.messordr as od "
        ' The od join needs all three keys (q2c_nbr, ln_nbr, bom_nbr) to match. Dropping one could
        ' pair a header with order rows of another line or BOM and inflate the sums.
        SQLCmd = SQLCmd & " on od.q2c_nbr = hd.q2c_nbr and od.ln_nbr = hd.ln_nbr and od.bom_nbr = hd.bom_nbr "
        SQLCmd = SQLCmd & " group by  hd.eto_ln "
        SQLCmd = SQLCmd & " ,hd.q2c_nbr "
        SQLCmd = SQLCmd & " ,od.ln_dsply_seq_nbr "
        SQLCmd = SQLCmd & " ,hd.sub_ln_itm_id "
        SQLCmd = SQLCmd & " ,hd.orig_shpschd_id "
        SQLCmd = SQLCmd & " ,hd.shp_splt "
        SQLCmd = SQLCmd & " ,hd.sect_id "
        SQLCmd = SQLCmd & " ,hd.prdn_ord_nbr "
        SQLCmd = SQLCmd & " ,hd.disp_dt "
        SQLCmd = SQLCmd & " ,dt.eto_workctr "
        SQLCmd = SQLCmd & " ,od.curr_prom_dt "
        SQLCmd = SQLCmd & " ,od.trgt_dt "
        SQLCmd = SQLCmd & " ,dt.prdn_dtl_status_cd "
        SQLCmd = SQLCmd & " ,dt.update_dt "
        ' The four ? markers are filled by position from the parameters added below. The rows come
        ' back ordered by order number, display line and section, then by earliest due start.
        SQLCmd = SQLCmd & " having hd.q2c_nbr = ? AND od.ln_dsply_seq_nbr = ? AND hd.sub_ln_itm_id = ? AND hd.orig_shpschd_id = ?  order by hd.q2c_nbr, od.ln_dsply_seq_nbr, hd.sect_id, due_st "

        cmd.CommandText = SQLCmd
        cmd.Parameters.Clear()
        Dim p1 As String = Q2CNbr
        ' OdbcCommand binds ? placeholders by the order the parameters are added, not by their
        ' names. These four Add calls must stay in the same order as the markers in the SQL.
        cmd.Parameters.AddWithValue("q2c_nbr", p1)
        Dim p2 As String = Q2CLine
        cmd.Parameters.AddWithValue("ln_dsply_seq_nbr", p2)
        Dim p3 As String = Q2CSL
        cmd.Parameters.AddWithValue("sub_ln_itm_id", p3)
        Dim p4 As String = Q2CSS
        cmd.Parameters.AddWithValue("orig_shpschd_id", p4)

        da.SelectCommand = cmd

        ' ------
        objDS1.Tables.Clear()

        ' Fill creates Tables(0) from the result set. The column loop below reads its column
        ' names, which are the SELECT aliases such as run_tm_tot and due_st.
        da.Fill(objDS1)

        Dim lstFields1 As New List(Of String)
        ' Column names are captured once so that each row can be mapped by name while it is read
        ' by index.
        For Each objColumn As System.Data.DataColumn In objDS1.Tables(0).Columns
            lstFields1.Add(objColumn.ColumnName)
            i += 1
        Next

        For Each objRow As System.Data.DataRow In objDS1.Tables(0).Rows
            ' Reset per row so that objRow(i) points at the column whose name strFld holds.
            i = 0

            Dim u1 As New TELNOVIO.StCl.scMESUpdateFull

            For Each strFld As String In lstFields1
                Console.WriteLine(i & " - " & strFld & vbTab & vbTab & " " & objRow(i) & vbTab & vbTab & objRow(i).GetType.FullName)
                ' A DBNull value is skipped, which leaves the field at its initial value in the
                ' new scMESUpdateFull.
                If IsDBNull(objRow(i)) Then
                    ' A null column keeps the field's default.
                ElseIf strFld = "eto_ln" Then
                    ' Text columns are passed through Trim, which also turns non-string values
                    ' such as dates into trimmed strings before they are assigned.
                    u1.hd_eto_ln = Trim(objRow(i))
                ElseIf strFld = "q2c_nbr" Then
                    u1.hd_q2c_nbr = Trim(objRow(i))
                ElseIf strFld = "ln_dsply_seq_nbr" Then
                    u1.od_ln_dsply_seq_nbr = Trim(objRow(i))
                ElseIf strFld = "sub_ln_itm_id" Then
                    u1.hd_sub_ln_itm_id = Trim(objRow(i))
                ElseIf strFld = "orig_shpschd_id" Then
                    u1.hd_orig_shpschd_id = Trim(objRow(i))
                ElseIf strFld = "shp_splt" Then
                    u1.hd_shp_splt = Trim(objRow(i))
                ElseIf strFld = "sect_id" Then
                    u1.hd_sect_id = Trim(objRow(i))
                ElseIf strFld = "prdn_ord_nbr" Then
                    u1.hd_prdn_ord_nbr = Trim(objRow(i))
                ElseIf strFld = "disp_dt" Then
                    u1.hd_disp_dt = Trim(objRow(i))
                ElseIf strFld = "eto_workctr" Then
                    u1.dt_eto_workctr = Trim(objRow(i))
                ElseIf strFld = "run_tm_tot" Then
                    ' The aggregate columns are assigned without Trim, so the field receives the
                    ' value in the type the provider returned.
                    u1.run_tm_tot = objRow(i)
                ElseIf strFld = "due_st" Then
                    u1.due_st = objRow(i)
                ElseIf strFld = "due_fn" Then
                    u1.due_fn = objRow(i)
                ElseIf strFld = "act_st" Then
                    u1.act_st = objRow(i)
                ElseIf strFld = "act_fn" Then
                    u1.act_fn = objRow(i)
                ElseIf strFld = "curr_prom_dt" Then
                    u1.od_curr_prom_dt = Trim(objRow(i))
                ElseIf strFld = "trgt_dt" Then
                    u1.od_trgt_dt = Trim(objRow(i))
                ElseIf strFld = "prdn_dtl_status_cd" Then
                    u1.dt_prdn_dtl_status_cd = Trim(objRow(i))
                ElseIf strFld = "update_dt" Then
                    u1.dt_update_dt = Trim(objRow(i))
                End If

                i += 1
            Next

            ' A new object is built for every row, so rows never share or overwrite fields.
            Lst1.Add(u1)
        Next

        ' ------------------------
        Return Lst1
        End Using
    End Function

    ''' <summary>
    ''' Same connection, binding and mapping as LoadMESOrdersSave, but with a plain non-aggregated
    ''' query and fewer columns.
    ''' </summary>
    Public Function LoadMESOrdersTest(Q2CNbr As String, Q2CLine As String, Q2CSL As String, Q2CSS As String) As List(Of scMESUpdateFull)
        ' Load from db, with DataAdapter
        Dim Lst1 As New List(Of TELNOVIO.StCl.scMESUpdateFull)
        Dim i As Int16

        Dim objDS1 As New System.Data.DataSet
        Using cn As OdbcConnection = New OdbcConnection
        ' Connecnction string style
        cn.ConnectionString = "Driver={Sybase ASE ODBC Driver};NA=mesdb01.plant.example,5000;Database=dbmes;Uid=<user>;Pwd=<password>;"

        Dim da As OdbcDataAdapter
        Dim cmd As New OdbcCommand

        cmd.Connection = cn
        cn.Open()

        da = New OdbcDataAdapter(cmd)
        da.SelectCommand.CommandTimeout = 2000

        ' --------------------------------------

        Dim SQLCmd As String

        ' Only ten columns are selected. The disp_dt, run_tm_tot, due and actual date,
        ' curr_prom_dt, trgt_dt and update_dt branches below never match here, so those fields
        ' keep their initial values.
        SQLCmd = "select  hd.eto_ln "
        SQLCmd = SQLCmd & " ,hd.q2c_nbr "
        SQLCmd = SQLCmd & " ,od.ln_dsply_seq_nbr "
        SQLCmd = SQLCmd & " ,hd.sub_ln_itm_id "
        SQLCmd = SQLCmd & " ,hd.orig_shpschd_id "
        SQLCmd = SQLCmd & " ,hd.shp_splt "
        SQLCmd = SQLCmd & " ,hd.sect_id "
        SQLCmd = SQLCmd & " ,hd.prdn_ord_nbr "
        SQLCmd = SQLCmd & " ,dt.eto_workctr "
        SQLCmd = SQLCmd & " ,dt.prdn_dtl_status_cd "
        ' Comma joins with the join conditions in WHERE; the four ? filters are applied before
        ' grouping here.
        SQLCmd = SQLCmd & "from dbmes.dbo.mespohdr as hd, "
        SQLCmd = SQLCmd & " dbmes.dbo.mespodtl as dt, "
        SQLCmd = SQLCmd & " dbmes.dbo.messordr as od "
        SQLCmd = SQLCmd & " where od.q2c_nbr = hd.q2c_nbr and od.ln_nbr = hd.ln_nbr "
        ' The join keys match those of LoadMESOrdersSave, so both functions select from the same
        ' set of header, detail and order rows.
        SQLCmd = SQLCmd & " and hd.prdn_ord_nbr = dt.prdn_ord_nbr and od.bom_nbr = hd.bom_nbr  and hd.q2c_nbr = ? AND od.ln_dsply_seq_nbr = ? AND hd.sub_ln_itm_id = ? AND hd.orig_shpschd_id = ? "
        ' With no aggregates, this GROUP BY over every selected column yields one row per distinct
        ' combination, which acts as de-duplication.
        SQLCmd = SQLCmd & " group by  hd.eto_ln "
        SQLCmd = SQLCmd & " ,hd.q2c_nbr "
        SQLCmd = SQLCmd & " ,od.ln_dsply_seq_nbr "
        SQLCmd = SQLCmd & " ,hd.sub_ln_itm_id "
        SQLCmd = SQLCmd & " ,hd.orig_shpschd_id "
        SQLCmd = SQLCmd & " ,hd.shp_splt "
        SQLCmd = SQLCmd & " ,hd.sect_id "
        SQLCmd = SQLCmd & " ,hd.prdn_ord_nbr "
        SQLCmd = SQLCmd & " ,dt.eto_workctr "
        SQLCmd = SQLCmd & " ,dt.prdn_dtl_status_cd "
        SQLCmd = SQLCmd & " order by hd.q2c_nbr, od.ln_dsply_seq_nbr, hd.sect_id "

        cmd.CommandText = SQLCmd
        cmd.Parameters.Clear()
        Dim p1 As String = Q2CNbr
        cmd.Parameters.AddWithValue("q2c_nbr", p1)
        Dim p2 As String = Q2CLine
        cmd.Parameters.AddWithValue("ln_dsply_seq_nbr", p2)
        Dim p3 As String = Q2CSL
        cmd.Parameters.AddWithValue("sub_ln_itm_id", p3)
        Dim p4 As String = Q2CSS
        cmd.Parameters.AddWithValue("orig_shpschd_id", p4)

        da.SelectCommand = cmd

        ' ------
        objDS1.Tables.Clear()

        ' The column list of Tables(0) is the ten selected names, which drive the mapping loop
        ' below.
        da.Fill(objDS1)

        Dim lstFields1 As New List(Of String)
        For Each objColumn As System.Data.DataColumn In objDS1.Tables(0).Columns
            lstFields1.Add(objColumn.ColumnName)
            i += 1
        Next

        For Each objRow As System.Data.DataRow In objDS1.Tables(0).Rows
            ' Restarting at zero keeps the index aligned with lstFields1 for every row.
            i = 0

            Dim u1 As New TELNOVIO.StCl.scMESUpdateFull

            For Each strFld As String In lstFields1
                Console.WriteLine(i & " - " & strFld & vbTab & vbTab & " " & objRow(i) & vbTab & vbTab & objRow(i).GetType.FullName)
                If IsDBNull(objRow(i)) Then
                    ' A null column keeps the field's default.
                ElseIf strFld = "eto_ln" Then
                    u1.hd_eto_ln = Trim(objRow(i))
                ElseIf strFld = "q2c_nbr" Then
                    u1.hd_q2c_nbr = Trim(objRow(i))
                ElseIf strFld = "ln_dsply_seq_nbr" Then
                    u1.od_ln_dsply_seq_nbr = Trim(objRow(i))
                ElseIf strFld = "sub_ln_itm_id" Then
                    u1.hd_sub_ln_itm_id = Trim(objRow(i))
                ElseIf strFld = "orig_shpschd_id" Then
                    u1.hd_orig_shpschd_id = Trim(objRow(i))
                ElseIf strFld = "shp_splt" Then
                    u1.hd_shp_splt = Trim(objRow(i))
                ElseIf strFld = "sect_id" Then
                    u1.hd_sect_id = Trim(objRow(i))
                ElseIf strFld = "prdn_ord_nbr" Then
                    u1.hd_prdn_ord_nbr = Trim(objRow(i))
                ElseIf strFld = "disp_dt" Then
                    u1.hd_disp_dt = Trim(objRow(i))
                ElseIf strFld = "eto_workctr" Then
                    u1.dt_eto_workctr = Trim(objRow(i))
                ElseIf strFld = "run_tm_tot" Then
                    u1.run_tm_tot = objRow(i)
                ElseIf strFld = "due_st" Then
                    u1.due_st = objRow(i)
                ElseIf strFld = "due_fn" Then
                    u1.due_fn = objRow(i)
                ElseIf strFld = "act_st" Then
                    u1.act_st = objRow(i)
                ElseIf strFld = "act_fn" Then
                    u1.act_fn = objRow(i)
                ElseIf strFld = "curr_prom_dt" Then
                    u1.od_curr_prom_dt = Trim(objRow(i))
                ElseIf strFld = "trgt_dt" Then
                    u1.od_trgt_dt = Trim(objRow(i))
                ElseIf strFld = "prdn_dtl_status_cd" Then
                    u1.dt_prdn_dtl_status_cd = Trim(objRow(i))
                ElseIf strFld = "update_dt" Then
                    u1.dt_update_dt = Trim(objRow(i))
                End If

                i += 1
            Next

            ' The list keeps the ORDER BY sequence of order number, display line and section.
            Lst1.Add(u1)
        Next
        ' ------------------------
        Return Lst1
        End Using
    End Function

End Class
