Imports System.Data.SqlClient

''' <summary>
''' Loads the rows the reads are tested on into the SQL stand-in (SE0085Q2C01, SE0085Q2C02).
''' </summary>
Public Class Q2CData
    ''' <summary>
    ''' Runs once for the test class that uses it as a fixture. It clears three tables across two
    ''' catalogs, then inserts five order lines, two back-order rows and three code rows for
    ''' ReadTests to assert against.
    ''' </summary>
    Public Sub New()
        ' Deleting first keeps reruns from piling up rows, since every insert uses fixed keys.
        Exec("SE0085Q2C01", "DELETE FROM mdsbodq2c; DELETE FROM mdsbodtd")
        Exec("SE0085Q2C02", "DELETE FROM mdsq2ccd")
        ' Lines: PO-1 has an unshipped line (A) and a shipped one (B); C is another plant's; D is open
        ' (1900 sentinel ship date); E is open but promised after the 2020 window.
        Line("10000001", "001", "PO-1", #3/2/2015#, Nothing, "085", "258", Nothing)
        Line("10000001", "002", "PO-1", #3/1/2015#, #4/10/2015#, "085", "279", "UPS")
        ' This is the only line not made at 085. Its ship date falls after the cutoff used by the
        ' ship-date read, so that read must filter it out by plant.
        Line("10000002", "001", "PO-2", #3/2/2015#, #4/20/2015#, "040", "258", "DHL")
        Line("10000003", "001", "PO-3", #6/1/2015#, #1/1/1900#, "085", "258", "UPS")
        Line("10000004", "001", "PO-4", #1/4/2021#, #1/1/1900#, "085", "258", "UPS")
        ' Two back-order rows of one key: the later load has the lower progress point.
        Detail(#5/1/2015#, "300", 2)
        ' This row has a later load date and the lower progress point. The latest-by-load read
        ' should return this row, and the highest-progress read should return the other.
        Detail(#5/2/2015#, "250", 1)
        Code("PRGRS_PNT", 240, "Released")
        Code("PRGRS_PNT", 440, "Packed Order")
        ' This row uses the same code number under another column. The hashtable therefore has to
        ' filter by column to end up with only two entries.
        Code("OTHER_COL", 240, "Other")
    End Sub

    ''' <summary>
    ''' Every line shares BOM 1, sub-line '00', schedule '01' and the same load date, so rows differ
    ''' only by q2c number and line item. The catalog number is 'CAT' followed by the line item. A
    ''' missing ship date or carrier is sent as DBNull.
    ''' </summary>
    Private Sub Line(q2c As String, ln As String, po As String, prom As Date, shpd As Date?, mfg As String, lncd As String, carr As String)
        Exec("SE0085Q2C01", "INSERT INTO mdsbodq2c (q2c_nbr, bom_nbr, ln_itm, sub_ln_itm_id, shp_sched_id, cntry_cd, load_dt, carr_lead_tm_dy, shpg_loc, prod_lead_tm_dy, ln_cd, ext_net_prc, srce_loc, ord_entry_dt, purch_id, orig_prom_dt, curr_prom_dt, ext_list_prc, tot_unfld_ord_qty, catlg_nbr, purch_po_nbr, rqst_dt, propsl_base_ind, terr_cd, not_b4_dt, prpsl_nm, hold_ord_ind, q2c_intrnl_id, shpd_dt, mfg_loc, carr) " &
             "VALUES (@q2c, 1, @ln, '00', '01', 'US', @d, 2, 'SHP', 5, @lncd, 100, 'SRC', @d, 'P1', @prom, @prom, 120, 3, 'CAT' + @ln, @po, @d, 'N', 'T1', @d, 'Job', 'N', 'I1', @shpd, @mfg, @carr)",
             "@q2c", q2c, "@ln", ln, "@po", po, "@prom", prom, "@shpd", If(shpd.HasValue, CObj(shpd.Value), DBNull.Value),
             "@mfg", mfg, "@lncd", lncd, "@carr", If(carr, CObj(DBNull.Value)), "@d", #1/5/2015#)
    End Sub

    ''' <summary>
    ''' Both detail rows share one fixed key. They differ only in load date, progress point and
    ''' back-order quantity.
    ''' </summary>
    Private Sub Detail(load As Date, pp As String, bo As Integer)
        Exec("SE0085Q2C01", "INSERT INTO mdsbodtd (q2c_nbr, bom_nbr, ln_itm, sub_ln_itm_id, shp_sched_id, load_dt, tot_qty_ord, tot_qty_shpd, tot_bo_qty, tot_shpg_qty, tot_unfld_ord_qty, tot_qty_not_b4, tot_qty_canc, categ_id, purch_id, terr_cd, shpg_loc, auth_eqp_unit_snp, ln_cd, mfg_loc, unit_book_prc, rpt_dt, inv_prof_loc, ext_book_prc, ext_net_prc, unit_net_prc, prod_cd, srce_loc, tot_typ, drop_shp_ind, crdt_debt_cd, shpsc_actn_status, hold_ord_ind, ord_entry_dt, catlg_nbr, unit_list_prc, ext_list_prc, rqst_dt, not_b4_dt, orig_prom_dt, prgrs_pnt, curr_prom_dt, cntry_cd, xb_ord_ind, carr_lead_tm_dy, prod_lead_tm_dy, bench_cd) " &
             "VALUES ('20000001', 1, '001', '00', '01', @load, 3, 0, @bo, 0, 3, 0, 0, 'C', 'P1', 'T1', 'SHP', 0, '258', '085', 0, '2015', 'INV', 0, 0, 0, 'PC', 'SRC', 'T', 'N', 'D', 'S', 'N', @d, 'CAT', 0, 0, @d, @d, @d, @pp, @d, 'US', 'N', 2, 5, 'B')",
             "@load", load, "@bo", bo, "@pp", pp, "@d", #1/5/2015#)
    End Sub

    ''' <summary>
    ''' The one number is written to both the numeric and the character code columns.
    ''' </summary>
    Private Sub Code(col As String, nbr As Short, desc As String)
        Exec("SE0085Q2C02", "INSERT INTO mdsq2ccd (col_nm, col_nm_cd_nbr, col_nm_cd_char, cd_desc_seq_nbr, cd_desc, lng_cd, last_chg_dt, last_chg_rsn_cd) VALUES (@c, @n, @n, 1, @desc, 'EN', @d, 'A')",
             "@c", col, "@n", nbr, "@desc", desc, "@d", #1/5/2015#)
    End Sub

    ''' <summary>
    ''' Parameters come in p as name/value pairs, so p must hold an even count: each even index is a
    ''' name and the next index is its value. Each call opens its own connection and disposes it
    ''' after the single command.
    ''' </summary>
    Private Sub Exec(catalog As String, sql As String, ParamArray p() As Object)
        Using cn As New SqlConnection("Data Source=127.0.0.1;Initial Catalog=" & catalog & ";User Id=q2c;Password=q2c")
            cn.Open()
            Using cmd As New SqlCommand(sql, cn)
                For i = 0 To p.Length - 1 Step 2
                    cmd.Parameters.AddWithValue(CStr(p(i)), p(i + 1))
                Next
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub
End Class
