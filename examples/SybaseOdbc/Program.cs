// Example: one round trip through the ODBC driver name "Sybase ASE ODBC Driver" (FreeTDS registered under that name,
// reaching the SQL stand-in through TDSHOST=127.0.0.1 TDSPORT=1433 TDSVER=7.4) with a Transact-SQL *= outer join of
// the form 010's Cola_DMS sends to the dbfas catalog.
using System;
using System.Data;
using System.Data.Odbc;

class Program
{
    static void Main()
    {
        using (var cn = new OdbcConnection("Driver={Sybase ASE ODBC Driver};NA=dbserver01.example,5000;Database=dbfas;Uid=dbuser;Pwd=YOUR_PASSWORD;"))
        {
            cn.Open();
            new OdbcCommand(@"DELETE FROM fasordr; DELETE FROM fasbld;
                INSERT INTO fasordr (mfg_loc, q2c_nbr, bom_nbr, ln_nbr, ln_dsply_seq_nbr, sub_ln_itm_id, orig_shpschd_id, ord_qty, ord_status) VALUES ('085', '34181855', 1, 2, '002', '00', '01', 3, 'A');
                INSERT INTO fasordr (mfg_loc, q2c_nbr, bom_nbr, ln_nbr, ln_dsply_seq_nbr, sub_ln_itm_id, orig_shpschd_id, ord_qty, ord_status) VALUES ('085', '34181856', 1, 1, '001', '00', '01', 4, 'I');
                INSERT INTO fasbld (mfg_loc, q2c_nbr, bom_nbr, ln_nbr, sub_ln_itm_id, orig_shpschd_id, cmpl_qty, asmbly_ln, status_cd) VALUES ('085', '34181855', 1, 2, '00', '01', 2, '221', 'A')", cn).ExecuteNonQuery();
            var rows = new DataTable();
            new OdbcDataAdapter("SELECT dbo.fasordr.q2c_nbr + '-' + dbo.fasordr.ln_dsply_seq_nbr ord_nbr, dbo.fasordr.ord_qty, " +
                "isnull(dbo.fasbld.cmpl_qty,0) cmpl_qty, dbo.fasbld.asmbly_ln FROM dbo.fasordr, dbo.fasbld " +
                "WHERE ( dbo.fasordr.mfg_loc *= dbo.fasbld.mfg_loc) and ( dbo.fasordr.q2c_nbr *= dbo.fasbld.q2c_nbr) and " +
                "( dbo.fasordr.ln_nbr *= dbo.fasbld.ln_nbr) and ( ( dbo.fasordr.mfg_loc = '085' ) and ( dbo.fasbld.status_cd <> 'D' ) ) " +
                "ORDER BY 1", cn).Fill(rows);
            foreach (DataRow r in rows.Rows)
                Console.WriteLine($"{r["ord_nbr"]} ordered {r["ord_qty"]} completed {r["cmpl_qty"]} line {r["asmbly_ln"]}");
        }
    }
}
