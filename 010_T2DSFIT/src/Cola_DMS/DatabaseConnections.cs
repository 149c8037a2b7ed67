/*
 * Reads manufacturing order data from an ODBC database and from fixed-width text files on a mapped
 * drive, and turns it into dictionaries, hashtables or FabOpenOrder lists for the rest of the
 * program. Each database method builds its own connection and runs one query through an
 * OdbcDataAdapter. It then walks the rows and picks values by column name, so the query's column
 * names decide which fields get filled. CreateMPACScheduleTXT goes the other way: it queries open
 * orders and hands the table to Write, which saves it as tab-separated text. The three file
 * importers read line by line, cut values at fixed character offsets, print progress to the
 * console and keep only the first entry seen for each part number.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.Data.Odbc;
using Cola_DMS;
using T2DS_FIT;
using System.IO;
using Microsoft.VisualBasic;

namespace COLA_DMS
{
    /// <summary>
    /// Holds no fields, so methods can be called on any instance in any order. The only links
    /// between members are CreateMPACScheduleTXT calling Write and ImportFASFAB choosing one of the
    /// two private query builders.
    /// </summary>
    class DatabaseConnections
    {
        #region FASNest

        /// <summary>
        /// Returns nest notes keyed by nest id, both cut to fixed widths. When several rows cut
        /// down to the same id, the first row returned wins. If the connection opens but does not
        /// report Open, the method returns an empty dictionary.
        /// </summary>
        public Dictionary<string, string> LoadFASNestNotes()
        {
            Dictionary<string, string> fasNestNotes = new Dictionary<string, string>();
            OdbcConnection OdbcCon = new OdbcConnection();
            // The same connection string is built in every database method here, so a change of
            // server, database or login has to be made in each of them.
            OdbcCon.ConnectionString = "Driver={Sybase ASE ODBC Driver};" + "NA=db-host.example,2081;" + "Database=dbfas;" + "Uid=<user>;" + "Pwd=<password>;";
            OdbcCommand OdbcComm = new OdbcCommand();
            OdbcComm.Connection = OdbcCon;

            OdbcCon.Open();
            // Open throws when the server can't be reached, so this check only skips the query for
            // a connection that opened but reports some other state.
            if (OdbcCon.State == ConnectionState.Open)
            {
                OdbcDataAdapter da = new OdbcDataAdapter(OdbcComm);

                // The adapter was built around OdbcComm, so SelectCommand is that same command
                // object. The timeout set here (in seconds) and the text set next both apply to
                // the command that Fill runs.
                da.SelectCommand.CommandTimeout = 2000;

                // Only rows past a fixed due-date cutoff and with one fixed mfg_loc code are read;
                // the query selects just the two columns the loop below looks for.
                OdbcComm.CommandText = "Select fasnest.nest_id, fasnest.nest_notes from fasnest Where fasnest.fas_due_dt > convert(datetime,'12/31/2014') and fasnest.mfg_loc = '085'";

                // RUN QUERY TO FILL DATA TABLE.
                DataSet ds = new DataSet("FASNestData");
                da.SelectCommand = OdbcComm;
                da.Fill(ds);

                // Column names are collected once in table order, so a name's position in this
                // list is also its index into each row's ItemArray.
                Int16 columnCount = 0;
                List<string> columns = new List<string>();
                foreach (DataColumn column in ds.Tables[0].Columns)
                {
                    columns.Add(column.ColumnName);
                    columnCount++;
                }

                foreach (DataRow row in ds.Tables[0].Rows)
                {
                    string nestId = "";
                    string nestNotes = "";

                    // The counter is reset for each row because it doubles as the ItemArray index
                    // matched to the column name being handled.
                    columnCount = 0;
                    foreach (string columnName in columns)
                    {
                        switch (columnName)
                        {
                            case "nest_id":
                                // Convert.ToString turns a database NULL into an empty string, so
                                // a missing id or note becomes "" instead of throwing.
                                nestId = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "nest_notes":
                                nestNotes = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            default:
                                break;
                        }
                        columnCount++;
                    }
                    // Strings.Left returns the whole string when it is shorter than the count. For
                    // example, an id "ABCDEFGHIJKL" becomes key "ABCDEFGHIJ", and "AB12" stays
                    // "AB12".
                    string left10NestId = Strings.Left(nestId, 10).Trim();
                    string left25NestNotes = Strings.Left(nestNotes, 25).Trim();
                    // Skipping keys already present means the first row wins. Without this check,
                    // Add would throw on a second row whose first ten characters match.
                    if (!(fasNestNotes.ContainsKey(left10NestId)))
                    {
                        fasNestNotes.Add(left10NestId, left25NestNotes);
                    }
                }
                da = null;
                ds = null;
                OdbcComm = null;
            }
            // The connection is closed whether or not the State check passed, and the filled
            // dictionary (possibly empty) is returned.
            OdbcCon.Close();
            return fasNestNotes;
        }
        #endregion

        #region Faucets 
        /// <summary>
        /// Runs whatever SELECT the caller passes and maps each row onto a new FabOpenOrder by
        /// column name. The query must return columns named as the cases below expect: unknown
        /// columns are ignored, and fields with no matching column keep the FabOpenOrder defaults.
        /// Rows come back in query order, one order per row, with no de-duplication.
        /// </summary>
        public List<FabOpenOrder> ImportFASFABHistory(string Query)
        {
            List<FabOpenOrder> fasFabOrders = new List<FabOpenOrder>();
            OdbcConnection OdbcCon = new OdbcConnection();
            OdbcCon.ConnectionString = "Driver={Sybase ASE ODBC Driver};" + "NA=db-host.example,2081;" + "Database=dbfas;" + "Uid=<user>;" + "Pwd=<password>;";
            OdbcCommand OdbcComm = new OdbcCommand();
            OdbcComm.Connection = OdbcCon;

            OdbcCon.Open();
            if (OdbcCon.State == ConnectionState.Open)
            {
                OdbcDataAdapter da = new OdbcDataAdapter(OdbcComm);

                da.SelectCommand.CommandTimeout = 2000;
                  
                // The caller's text is run as given, so the caller decides both the filter and the
                // column names or aliases that drive the mapping below.
                OdbcComm.CommandText = Query;

                // RUN QUERY TO FILL DATA TABLE.
                DataSet ds = new DataSet("FASFABData");
                da.SelectCommand = OdbcComm;
                da.Fill(ds);

                Int16 columnCount = 0;
                List<string> columns = new List<string>();
                foreach(DataColumn column in ds.Tables[0].Columns)
                {
                    columns.Add(column.ColumnName);
                    columnCount ++;
                }

                foreach (DataRow row in ds.Tables[0].Rows)
                {
                    // A fresh order object per row keeps the list entries independent; reusing one
                    // object would leave the list full of references to the last row.
                    FabOpenOrder oFabOrder = new FabOpenOrder();
                    string keySubLine = "";
                    string keyLine    = "";
                    string keyShpSchdId = "";
                    columnCount = 0;
                    foreach (string columnName in columns)
                    {
                        switch(columnName)
                        {
                            case "catlg_nbr":
                                oFabOrder.fb_catlg_nbr = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "cmpl_dt":
                                // Date and integer columns go through Convert.ToDateTime and
                                // Convert.ToInt32, which throw on a database NULL. Text columns
                                // get an empty string instead.
                                oFabOrder.fb_cmpl_dt = Convert.ToDateTime(row.ItemArray[columnCount]);
                                break;
                            case "cmpl_qty":
                                oFabOrder.fb_cmpl_qty = Convert.ToInt32(row.ItemArray[columnCount]);
                                break;
                            case "grp":
                                oFabOrder.fb_grp = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "mfg_loc":
                                oFabOrder.fb_mfg_loc = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "mfg_part_nbr":
                                oFabOrder.fb_mfg_part_nbr = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "nest_id":
                                oFabOrder.fb_nest_id = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "oper_id":
                                oFabOrder.fb_oper_id = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "ord_qty":
                                oFabOrder.fb_ord_qty = Convert.ToInt32(row.ItemArray[columnCount]);
                                break;
                            case "q2c_nbr":
                                oFabOrder.fb_q2c_nbr = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "seq_nbr":
                                oFabOrder.fb_seq_nbr = Convert.ToInt32(row.ItemArray[columnCount]);
                                break;
                            case "status_cd":
                                oFabOrder.fb_status_cd = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "workctr":
                                oFabOrder.fb_workctr = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "amaps_ord_nbr":
                                oFabOrder.kb_amaps_ord_nbr = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "ek_asmbly_ln":
                                oFabOrder.kb_ek_asmbly_ln = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "expdt_by":
                                oFabOrder.kb_expdt_by = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "expdt_dt":
                                oFabOrder.kb_expdt_dt = Convert.ToDateTime(row.ItemArray[columnCount]);
                                break;
                            case "expdt_ind":
                                oFabOrder.kb_expdt_ind = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "fas_due_dt":
                                oFabOrder.kb_fas_due_dt = Convert.ToDateTime(row.ItemArray[columnCount]);
                                break;
                            // Names ending in 1 pick up the second column of a repeated name. When
                            // a result set has two columns called mfg_part_nbr, the DataSet fill
                            // keeps the first name and renames the second mfg_part_nbr1, so the
                            // first goes to the fb field and the second to the kb field.
                            case "mfg_part_nbr1":
                                oFabOrder.kb_mfg_part_nbr = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "ord_dt":
                                oFabOrder.kb_ord_dt = Convert.ToDateTime(row.ItemArray[columnCount]);
                                break;
                            case "ord_nbr":
                                oFabOrder.kb_ord_nbr = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "ord_qty1":
                                oFabOrder.kb_ord_qty = Convert.ToInt32(row.ItemArray[columnCount]);
                                break;
                            case "orig_due_dt":
                                oFabOrder.kb_orig_due_dt = Convert.ToDateTime(row.ItemArray[columnCount]);
                                break;
                            case "prod_ln":
                                oFabOrder.kb_prod_ln = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "status_cd1":
                                oFabOrder.kb_status_cd = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "user_define_1":
                                oFabOrder.kb_user_define_1 = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "user_define_2":
                                oFabOrder.kb_user_define_2 = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "user_note":
                                oFabOrder.kb_user_note = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "ln_nbr":
                                keyLine = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "sub_ln_itm_id":
                                keySubLine = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "shpschd_id":
                                keyShpSchdId = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            default:
                                break;
                        }
                        columnCount ++;
                    }
                    // Each row is added whether or not any known column matched, so a query with
                    // unrelated columns still yields one default-filled order per row.
                    fasFabOrders.Add(oFabOrder);
                }
                da = null;
                ds = null;
                OdbcComm = null;
            }
            OdbcCon.Close();
            return fasFabOrders;
        }
        /// <summary>
        /// Loads open fabrication orders with one of two fixed queries. With fbOrdersOnly false,
        /// each fb row is joined to its kb row and both sets of fields come from the database. With
        /// fbOrdersOnly true, only fb columns are read, and the kb fields of each qualifying row
        /// are built in code from the fb values, including a "Parent:" reference made from its line
        /// keys.
        /// </summary>
        public List<FabOpenOrder> ImportFASFAB(bool fbOrdersOnly = false)
        {
            List<FabOpenOrder> fasFabOrders = new List<FabOpenOrder>();
            OdbcConnection OdbcCon = new OdbcConnection();
            OdbcCon.ConnectionString = "Driver={Sybase ASE ODBC Driver};" + "NA=db-host.example,2081;" + "Database=dbfas;" + "Uid=<user>;" + "Pwd=<password>;";
            OdbcCommand OdbcComm = new OdbcCommand();
            OdbcComm.Connection = OdbcCon;

            OdbcCon.Open();
            if (OdbcCon.State == ConnectionState.Open)
            {
                OdbcDataAdapter da = new OdbcDataAdapter(OdbcComm);

                da.SelectCommand.CommandTimeout = 2000;
                string FASFABOrderQuery = "";
                // The flag picks both the query and, further down, whether the kb fields are
                // filled from fb data, so the two always go together.
                if(fbOrdersOnly)
                    FASFABOrderQuery = FASFABfbOpenOrdersQuery();
                else
                    FASFABOrderQuery = FASFABOpenOrdersQuery();
                OdbcComm.CommandText = FASFABOrderQuery;

                // RUN QUERY TO FILL DATA TABLE.
                DataSet ds = new DataSet("FASFABData");
                da.SelectCommand = OdbcComm;
                da.Fill(ds);

                Int16 columnCount = 0;
                List<string> columns = new List<string>();
                foreach(DataColumn column in ds.Tables[0].Columns)
                {
                    columns.Add(column.ColumnName);
                    columnCount ++;
                }

                foreach (DataRow row in ds.Tables[0].Rows)
                {
                    FabOpenOrder oFabOrder = new FabOpenOrder();
                    string keySubLine = "";
                    string keyLine    = "";
                    string keyShpSchdId = "";
                    columnCount = 0;
                    foreach (string columnName in columns)
                    {
                        switch(columnName)
                        {
                            case "catlg_nbr":
                                oFabOrder.fb_catlg_nbr = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "cmpl_dt":
                                oFabOrder.fb_cmpl_dt = Convert.ToDateTime(row.ItemArray[columnCount]);
                                break;
                            case "cmpl_qty":
                                oFabOrder.fb_cmpl_qty = Convert.ToInt32(row.ItemArray[columnCount]);
                                break;
                            case "grp":
                                oFabOrder.fb_grp = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "mfg_loc":
                                oFabOrder.fb_mfg_loc = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "mfg_part_nbr":
                                oFabOrder.fb_mfg_part_nbr = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "nest_id":
                                oFabOrder.fb_nest_id = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "oper_id":
                                oFabOrder.fb_oper_id = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "ord_qty":
                                oFabOrder.fb_ord_qty = Convert.ToInt32(row.ItemArray[columnCount]);
                                break;
                            case "q2c_nbr":
                                oFabOrder.fb_q2c_nbr = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "seq_nbr":
                                oFabOrder.fb_seq_nbr = Convert.ToInt32(row.ItemArray[columnCount]);
                                break;
                            case "status_cd":
                                oFabOrder.fb_status_cd = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "workctr":
                                oFabOrder.fb_workctr = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "amaps_ord_nbr":
                                oFabOrder.kb_amaps_ord_nbr = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "ek_asmbly_ln":
                                oFabOrder.kb_ek_asmbly_ln = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "expdt_by":
                                oFabOrder.kb_expdt_by = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "expdt_dt":
                                oFabOrder.kb_expdt_dt = Convert.ToDateTime(row.ItemArray[columnCount]);
                                break;
                            case "expdt_ind":
                                oFabOrder.kb_expdt_ind = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "fas_due_dt":
                                oFabOrder.kb_fas_due_dt = Convert.ToDateTime(row.ItemArray[columnCount]);
                                break;
                            // The joined query returns kb.mfg_part_nbr, kb.ord_qty and
                            // kb.status_cd after the fb columns of the same names, so they arrive
                            // with the 1 suffix and land in the kb fields.
                            case "mfg_part_nbr1":
                                oFabOrder.kb_mfg_part_nbr = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "ord_dt":
                                oFabOrder.kb_ord_dt = Convert.ToDateTime(row.ItemArray[columnCount]);
                                break;
                            case "ord_nbr":
                                oFabOrder.kb_ord_nbr = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "ord_qty1":
                                oFabOrder.kb_ord_qty = Convert.ToInt32(row.ItemArray[columnCount]);
                                break;
                            case "orig_due_dt":
                                oFabOrder.kb_orig_due_dt = Convert.ToDateTime(row.ItemArray[columnCount]);
                                break;
                            case "prod_ln":
                                oFabOrder.kb_prod_ln = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "status_cd1":
                                oFabOrder.kb_status_cd = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "user_define_1":
                                oFabOrder.kb_user_define_1 = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "user_define_2":
                                oFabOrder.kb_user_define_2 = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "user_note":
                                oFabOrder.kb_user_note = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "ln_nbr":
                                 // ln_nbr, sub_ln_itm_id and shpschd_id are selected only by the
                                 // fb-only query. They are kept in locals rather than on the order
                                 // because they are only needed to build the parent reference
                                 // below.
                                 keyLine = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "sub_ln_itm_id":
                                 keySubLine = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            case "shpschd_id":
                                 keyShpSchdId = Convert.ToString(row.ItemArray[columnCount]).Trim();
                                break;
                            default:
                                break;
                        }
                        columnCount ++;
                    }
                    // Only the fb-only path gets kb data made up in code; rows from the joined
                    // query already carry kb columns and pass through unchanged.
                    if (fbOrdersOnly == true)
                    {
                        // These are the same three prefixes the fb-only query already excludes
                        // with NOT LIKE, so rows from that query reach the block below.
                        if (!oFabOrder.fb_q2c_nbr.StartsWith("KB") && !oFabOrder.fb_q2c_nbr.StartsWith("SP")
                                               && !oFabOrder.fb_q2c_nbr.StartsWith("MO"))
                        {
                            if (oFabOrder.fb_q2c_nbr != null)
                            {
                                // Pads the line number to three characters so references sort and
                                // compare by width. For example, "7" becomes "007" and "12"
                                // becomes "012", while "123" or an empty value is left as is.
                                if (keyLine.Length == 1)
                                    keyLine = "00" + keyLine;
                                else if (keyLine.Length == 2)
                                    keyLine = "0" + keyLine;

                                // For example, q2c "Q123", line "7", sub-line "A" and schedule "1"
                                // give "Parent: Q123007A1". The parts are joined with no
                                // separator, so their widths must stay fixed for the reference to
                                // be read back.
                                oFabOrder.kb_user_define_2 = "Parent: " + oFabOrder.fb_q2c_nbr + keyLine + keySubLine + keyShpSchdId;

                                // The fb-only query selects no amaps_ord_nbr column, so this field
                                // is never assigned in the loop. When it is null, every kb field
                                // is filled from the fb values or with single spaces.
                                if (oFabOrder.kb_amaps_ord_nbr == null)
                                {
                                    // The order number is cut to 25 characters and the part number
                                    // below to 15, which are the widths these kb fields are given
                                    // here.
                                    oFabOrder.kb_amaps_ord_nbr = Strings.Left(oFabOrder.fb_q2c_nbr, 25).Trim();
                                    oFabOrder.kb_ek_asmbly_ln = "FAB";
                                    oFabOrder.kb_expdt_by = " ";
                                    // The same fixed date is what the joined query compares
                                    // cmpl_dt against and what the MPAC export puts in not_b4_dt.
                                    // The string parses with the current culture, and its day and
                                    // month are both 01, so the order does not matter.
                                    oFabOrder.kb_expdt_dt = Convert.ToDateTime("01/01/1901");
                                    oFabOrder.kb_expdt_ind = " ";
                                    oFabOrder.kb_mfg_part_nbr = Strings.Left(oFabOrder.fb_mfg_part_nbr, 15).Trim();
                                    oFabOrder.kb_ord_nbr = Strings.Left(oFabOrder.fb_q2c_nbr, 25).Trim();
                                    // The kb quantity mirrors the fb quantity because no kb row
                                    // exists for these orders.
                                    oFabOrder.kb_ord_qty = oFabOrder.fb_ord_qty;
                                    oFabOrder.kb_prod_ln = " ";
                                    oFabOrder.kb_status_cd = " ";
                                    oFabOrder.kb_user_define_1 = " ";
                                    oFabOrder.kb_user_note = " ";
                                }
                            }
                        }
                    }
                    fasFabOrders.Add(oFabOrder);
                }
                da = null;
                ds = null;
                OdbcComm = null;
            }
            OdbcCon.Close();
            return fasFabOrders;
        }

        /// <summary>
        /// The fb-only query reads open fb rows for one mfg_loc, limited to status I, A or Q and a
        /// fixed list of grp codes. It leaves out q2c numbers starting with MO, KB or SP. DISTINCT
        /// removes rows that are identical in every selected column.
        /// </summary>
        private string FASFABfbOpenOrdersQuery()
        {
            return "select distinct fb.catlg_nbr, fb.cmpl_dt, fb.cmpl_qty, fb.grp, fb.mfg_loc, fb.mfg_part_nbr, fb.nest_id, fb.oper_id, fb.ord_qty, fb.q2c_nbr, fb.seq_nbr, fb.status_cd, fb.workctr, fb.ln_nbr, fb.sub_ln_itm_id, fb.shpschd_id from dbfas.dbo.fasfbord as fb where fb.mfg_loc = '085' and (fb.status_cd = 'I' or fb.status_cd = 'A' or fb.status_cd = 'Q') and not ((fb.q2c_nbr  like 'MO%') or (fb.q2c_nbr  like 'KB%') or (fb.q2c_nbr  like 'SP%')) and  (fb.grp = '101' or fb.grp = '102' or fb.grp = '114' or fb.grp = '115' or fb.grp = '118' or fb.grp = '119' or fb.grp = '158')";
        }

        /// <summary>
        /// Joins fb to kb on location and on q2c number equal to kb order number, so an fb row with
        /// no kb match is dropped. It keeps fb rows whose cmpl_dt is still the fixed date and whose
        /// grp sorts below '221' as text. Status D and X are dropped on both sides.
        /// </summary>
        private string FASFABOpenOrdersQuery()
        {
            return "select distinct fb.catlg_nbr, fb.cmpl_dt, fb.cmpl_qty, fb.grp, fb.mfg_loc, fb.mfg_part_nbr, fb.nest_id, fb.oper_id, fb.ord_qty, fb.q2c_nbr, fb.seq_nbr, fb.status_cd, fb.workctr, kb.amaps_ord_nbr, kb.ek_asmbly_ln, kb.expdt_by, kb.expdt_dt, kb.expdt_ind, kb.fas_due_dt, kb.mfg_part_nbr, kb.ord_dt, kb.ord_nbr, kb.ord_qty, kb.orig_due_dt, kb.prod_ln, kb.status_cd, kb.user_define_1, kb.user_define_2, kb.user_note from dbfas.dbo.fasfbord as fb join dbfas.dbo.faskbord as kb on fb.mfg_loc = kb.mfg_loc and fb.q2c_nbr = kb.ord_nbr where fb.mfg_loc = '085' and fb.grp < '221' and fb.cmpl_dt = convert(datetime,'01/01/1901') and fb.status_cd <> 'D' and fb.status_cd <> 'X' and kb.status_cd <> 'D' and kb.status_cd <> 'X' ";
        }
        #endregion

        /// <summary>
        /// Exports open orders as a tab-separated file. The connection is closed right after the
        /// fill, since writing the file needs only the in-memory table. An existing file is deleted
        /// first, then Write creates it again from the table.
        /// </summary>
        public void CreateMPACScheduleTXT()
        {
            OdbcConnection OdbcCon = new OdbcConnection();
            OdbcCon.ConnectionString = "Driver={Sybase ASE ODBC Driver};" + "NA=db-host.example,2081;" + "Database=dbfas;" + "Uid=<user>;" + "Pwd=<password>;";
            OdbcCommand OdbcComm = new OdbcCommand();
            OdbcComm.Connection = OdbcCon;

            OdbcCon.Open();

            OdbcDataAdapter da = new OdbcDataAdapter(OdbcComm);
            da.SelectCommand.CommandTimeout = 2000;

            // Two SELECTs joined by UNION. UNION needs both to return the same number of columns
            // in matching order, and the output column names come from the first. The *= and =*
            // operators are the old outer-join syntax, keeping rows from the side with the
            // asterisk. The first half builds ord_nbr as q2c-line-subline-schedule; the second
            // maps kb status A to progress point 300 and any other status to 380.
            string strQueryFASMPACExport = "SELECT  dbo.fasordr.catlg_nbr ,           dbo.fasbld.mfg_part_nbr ,           dbo.fasordr.ord_qty ,           dbo.fasordr.unfilled_qty ,           dbo.fasordr.curr_prom_dt ,           dbo.fasordr.orig_prom_dt ,           dbo.fasordr.not_b4_dt ,           dbo.fasordr.prgrs_pnt ,           dbo.fasordr.user_note ,           dbo.fasordr.expdt_ind ,           dbo.fasordr.ord_status ,           dbo.fasordr.purch_name ,           dbo.fasordr.fas_due_dt ,           dbo.fasordr.expdt_dt ,           dbo.fasordr.q2c_nbr +  '-' + dbo.fasordr.ln_dsply_seq_nbr + '-' + dbo.fasordr.sub_ln_itm_id + '-' + dbo.fasordr.orig_shpschd_id ord_nbr,           space(25) user_define_2,           space(10) prod_ln,           isnull(dbo.fasbld.cmpl_qty,0) cmpl_qty,           isnull(dbo.fasbld.asmbly_ln,dbo.fasasdet.asmbly_ln) asmbly_ln,           (select isnull(workctr,' ') from dbo.fasfbord where dbo.fasfbord.mfg_loc = dbo.fasordr.mfg_loc and dbo.fasfbord.q2c_nbr = dbo.fasordr.q2c_nbr and dbo.fasfbord.bom_nbr = dbo.fasordr.bom_nbr and dbo.fasfbord.ln_nbr = dbo.fasordr.ln_nbr and dbo.fasfbord.sub_ln_itm_id = dbo.fasordr.sub_ln_itm_id and dbo.fasfbord.orig_shpschd_id = dbo.fasordr.orig_shpschd_id and dbo.fasfbord.oper_id = (select min(oper_id) from dbo.fasfbord b where dbo.fasfbord.mfg_loc = b.mfg_loc and dbo.fasfbord.q2c_nbr = b.q2c_nbr and dbo.fasfbord.bom_nbr = b.bom_nbr and dbo.fasfbord.ln_nbr = b.ln_nbr and dbo.fasfbord.sub_ln_itm_id = b.sub_ln_itm_id and dbo.fasfbord.orig_shpschd_id = b.orig_shpschd_id)) work_ctr,           dbo.fasordr.cnvrt_dt     FROM dbo.fasordr ,           dbo.fasbld ,           dbo.fasasdet     WHERE ( dbo.fasordr.mfg_loc *= dbo.fasbld.mfg_loc) and          ( dbo.fasordr.q2c_nbr *= dbo.fasbld.q2c_nbr) and          ( dbo.fasordr.bom_nbr *= dbo.fasbld.bom_nbr) and          ( dbo.fasordr.sub_ln_itm_id *= dbo.fasbld.sub_ln_itm_id) and          ( dbo.fasordr.ln_nbr *= dbo.fasbld.ln_nbr) and          ( dbo.fasordr.orig_shpschd_id *= dbo.fasbld.orig_shpschd_id) and          ( dbo.fasordr.mfg_loc *= dbo.fasasdet.mfg_loc) and          ( dbo.fasordr.catlg_nbr *= dbo.fasasdet.catlg_nbr) and          ( ( dbo.fasordr.mfg_loc = '085' ) and          ( dbo.fasbld.status_cd <> 'D' ) And          ( dbo.fasordr.ord_status in ( 'A','I','P','E' ) ) )    UNION    SELECT dbo.faskbord.mfg_part_nbr catlg_nbr,           dbo.faskbord.mfg_part_nbr ,           dbo.faskbord.ord_qty ,           dbo.faskbord.ord_qty unfilled_qty,           dbo.faskbord.fas_due_dt curr_prom_dt,           dbo.faskbord.orig_due_dt ,           convert(datetime,'01/01/1901') not_b4_dt,           case when dbo.faskbord.status_cd = 'A' then 300 else 380 end  prgrs_pnt,           dbo.faskbord.user_note ,           dbo.faskbord.expdt_ind ,           dbo.faskbord.status_cd ,           dbo.faskbord.dlvr_to ,           dbo.faskbord.fas_due_dt ,           dbo.faskbord.expdt_dt ,           dbo.faskbord.ord_nbr ,           dbo.faskbord.user_define_2 ,           dbo.faskbord.prod_ln ,           isnull(dbo.fasbld.cmpl_qty,0) cmpl_qty,           dbo.faskbord.ek_asmbly_ln ,            (select isnull(workctr,' ') from dbo.fasfbord where dbo.fasfbord.mfg_loc = dbo.faskbord.mfg_loc and dbo.fasfbord.q2c_nbr = dbo.faskbord.ord_nbr  and dbo.fasfbord.oper_id = (select min(oper_id) from dbo.fasfbord b where dbo.fasfbord.mfg_loc = b.mfg_loc and dbo.fasfbord.q2c_nbr = b.q2c_nbr and dbo.fasfbord.bom_nbr = b.bom_nbr and dbo.fasfbord.ln_nbr = b.ln_nbr and dbo.fasfbord.sub_ln_itm_id = b.sub_ln_itm_id and dbo.fasfbord.orig_shpschd_id = b.orig_shpschd_id)) work_ctr,           dbo.faskbord.ord_dt      FROM dbo.fasbld ,           dbo.faskbord     WHERE ( dbo.fasbld.mfg_loc =* dbo.faskbord.mfg_loc) and          ( dbo.faskbord.ord_nbr *= dbo.fasbld.q2c_nbr) and          ( ( dbo.faskbord.mfg_loc = '085' ) and          ( dbo.faskbord.status_cd in ( 'A','I' ) ) )  ";

            OdbcComm.CommandText = strQueryFASMPACExport;

            // RUN QUERY TO FILL DATA TABLE.
            DataTable dt = new DataTable();
            da.SelectCommand = OdbcComm;
            da.Fill(dt);
            OdbcCon.Close();

            // The output path is fixed, so each run replaces the previous export at the same
            // location.
            string tempFilePath = @"S:\Transfer\SE0085dB\OS\FASExport\mpac open orders.txt";
            if (File.Exists(tempFilePath))
            {
                File.Delete(tempFilePath);
            }
            this.Write(dt, tempFilePath);
        }

        /// <summary>
        /// Writes a header line of column names, then one line per row, with every value followed
        /// by a tab, including the last. For example, a table with columns a, b and c writes
        /// "a\tb\tc\t" as its header. The table needs at least one column, because the last column
        /// is written after the loop using the index the loop leaves behind.
        /// </summary>
        public void Write(DataTable dt, string filePath)
        {
            int columnCount = 0;
            StreamWriter sw = null;

            sw = new StreamWriter(filePath, false);

            // writing headers
            for (columnCount = 0; columnCount < dt.Columns.Count - 1; columnCount++)
            {
                sw.Write(dt.Columns[columnCount].ColumnName + "\t");
            }
            // After the loop, columnCount equals Columns.Count - 1, so this writes the final
            // column. Because of the split loop, a single-column table still writes that one name.
            sw.Write(dt.Columns[columnCount].ColumnName + "\t");
            sw.WriteLine();

            // writing tabbed fields
            foreach (DataRow dr in dt.Rows)
            {
                Object[] values = dr.ItemArray;
                for (columnCount = 0; columnCount < values.Length - 1; columnCount++)
                {
                    // ToString on a database NULL gives an empty string, and Trim strips the
                    // padding of fixed-width char columns, so columns built from space(n) come out
                    // empty.
                    sw.Write(values[columnCount].ToString().Trim() + "\t");
                }
                sw.Write(values[columnCount].ToString().Trim() + "\t");
                sw.WriteLine();
            }
            sw.Close();
        }

        /// <summary>
        /// Builds a part-number-to-vendor lookup from a fixed-width file. The part is read from
        /// characters 0 to 14 and the vendor from 272 to 286, so any line shorter than 287
        /// characters makes Substring throw. The first line for each part wins.
        /// </summary>
        public Hashtable ImportVendor()
        {
            Hashtable returnHash = new Hashtable();
            int lineCount = 0;
            FileStream fsImport = new FileStream(@"S:\Download\PITM.txt", FileMode.Open);
            StreamReader sr = new StreamReader(fsImport);
            // Peek returns -1 at end of file, which ends the loop.
            while (sr.Peek() > 0)
            {
                lineCount++;
                // The counter resets to 0 after passing 1000, so a progress line is printed once
                // every 1001 lines rather than on every line.
                if (lineCount > 1000)
                {
                    lineCount = 0;
                    // Progress is the stream's byte position over its length. For example, 512000
                    // of 1024000 bytes prints "% Complete; 50.00". The reader buffers ahead, so
                    // the figure can run ahead of the line being read. The carriage return makes
                    // each update overwrite the last.
                    Console.Write("% Complete; " + Strings.Format(sr.BaseStream.Position / (double)sr.BaseStream.Length * 100, "0.00") + "\r");
                }
                string importLine = sr.ReadLine();
                string partNumber = importLine.Substring(0, 15).Trim();
                string vendorNumber = importLine.Substring(272, 15).Trim();
                // A later line with a part number already seen is ignored rather than overwriting,
                // and a Hashtable Add would throw on the duplicate otherwise.
                if (!returnHash.ContainsKey(partNumber))
                {
                    returnHash.Add(partNumber, vendorNumber);
                }
            }
            sr.Close();
            fsImport.Close();
            sr = null;
            fsImport = null;
            return returnHash;
        }

        /// <summary>
        /// Reads a routing file that must be grouped by part number, with consecutive lines for the
        /// same part. For each group, it joins the sequence fields (characters 23 to 31) with
        /// commas and appends the work-center fields (33 to 57) with no separator. When the part
        /// changes, it stores the int that DMSController.FindMaterial returns for the finished
        /// group. If a part appears again in a later group, only its first group is kept.
        /// </summary>
        public Hashtable ImportRouting()
        {
            DMSController commonFunctions = new DMSController();
            Hashtable returnHash = new Hashtable();
            int cntPartsFilled = 0;
            int lineCount = 0;
            FileStream fsImport = new FileStream(@"S:\Download\routing.txt", FileMode.Open);
            StreamReader sr = new StreamReader(fsImport);
            string partNumber = "";
            string curPart = "";
            string sequence = "";
            int routingCount = 0;
            string wrkcntrSeq = "";
            int wrkctrCnt = 0;
            string importString = "";
            while (sr.Peek() > 0)
            {
                lineCount++;
                if (lineCount > 1000)
                {
                    lineCount = 0;
                    Console.Write("% Complete; " + Strings.Format(sr.BaseStream.Position / (double)sr.BaseStream.Length * 100, "0.00") + "\r");
                }
                importString = sr.ReadLine();
                partNumber = importString.Substring(0, 15).Trim();
                // On the very first line curPart is empty, so it takes that line's part. The line
                // then falls into the else branch below and starts the accumulators, just as a
                // continuing line would.
                if (curPart.Length == 0)
                    curPart = partNumber;

                // A new part number closes the previous group. Its totals are handed to
                // FindMaterial before the accumulators are overwritten with this line's values.
                // For example, lines P1/10/A, P1/20/B, P2/10/C give P1 the inputs "10,20" and
                // "AB", and P2 starts with "10" and "C".
                if (curPart != partNumber)
                {
                    routingCount = commonFunctions.FindMaterial(sequence, wrkcntrSeq);
                    if (!(returnHash.ContainsKey(curPart)))
                    {
                        returnHash.Add(curPart, routingCount);
                        cntPartsFilled++;
                    }
                    curPart = partNumber;
                    // The line that starts a new part is stored directly as the group's first
                    // values. This is why no leading comma appears in the next group's sequence.
                    sequence = importString.Substring(23, 9).Trim();
                    routingCount = 0;
                    wrkcntrSeq = importString.Substring(33, 25).Trim();
                    wrkctrCnt = 0;
                }
                else
                {
                    // The length check keeps the first sequence without a leading comma, so three
                    // lines give "10,20,30" rather than ",10,20,30".
                    if (sequence.Length > 0)
                        sequence = sequence + "," + importString.Substring(23, 9).Trim();
                    else
                        sequence = importString.Substring(23, 9).Trim();

                    // Work-center values are joined with nothing between them. Each one is
                    // trimmed, so FindMaterial receives them without their padding.
                    if (wrkcntrSeq.Length > 0)
                        wrkcntrSeq = wrkcntrSeq + importString.Substring(33, 25).Trim();
                    else
                        wrkcntrSeq = importString.Substring(33, 25).Trim();
                }
            }
            // The last part's group ends with the file.
            if (curPart.Length > 0 && !returnHash.ContainsKey(curPart))
                returnHash.Add(curPart, commonFunctions.FindMaterial(sequence, wrkcntrSeq));
            sr.Close();
            fsImport.Close();
            sr = null;
            fsImport = null;
            return returnHash;
        }

        /// <summary>
        /// Builds a part-number-to-cost lookup from a fixed-width finance file. After the
        /// 15-character part number come eleven 15-character fields starting at character 49, so
        /// lines shorter than 214 characters make Substring throw. Each field is trimmed and
        /// passed, with the part number, to DMSController.FilterDigits, which returns the decimal
        /// used. Blank part numbers are skipped, and the first line for each part wins.
        /// </summary>
        public Hashtable ImportCost()
        {
            DMSController commonFunctions = new DMSController();
            Hashtable returnHash = new Hashtable();
            int lineCount = 0;
            FileStream fsImport = new FileStream(@"S:\Download\finance\AMAPS.txt", FileMode.Open);
            StreamReader sr = new StreamReader(fsImport);
            while (sr.Peek() > 0)
            {
                lineCount++;
                if (lineCount > 1000)
                {
                    lineCount = 0;
                    Console.Write("% Complete; " + Strings.Format(sr.BaseStream.Position / (double)sr.BaseStream.Length * 100, "0.00") + "\r");
                }
                string importLine = sr.ReadLine();
                string partNumber = importLine.Substring(0, 15).Trim();
                // Lines whose first 15 characters are blank are skipped without creating a cost
                // entry.
                if(partNumber.Length > 0)
                {
	                scPartCost newCost = new scPartCost();
 	                newCost.PartNumber = partNumber; 
 	                // curPos walks the record in 15-character steps. The six material fields start
 	                // at 49, 64, 79, 94, 109 and 124, labor at 139, and the four overhead fields
 	                // at 154, 169, 184 and 199.
 	                Int16 curPos = 49;
                    decimal costMaterial = commonFunctions.FilterDigits(importLine.Substring(Convert.ToInt32(curPos), 15).Trim(), partNumber);
 	                curPos = Convert.ToInt16(curPos + 15);
                    decimal costBrass = commonFunctions.FilterDigits(importLine.Substring(Convert.ToInt32(curPos), 15).Trim(), partNumber);
 	                curPos = Convert.ToInt16(curPos + 15);
                    decimal costCast = commonFunctions.FilterDigits(importLine.Substring(Convert.ToInt32(curPos), 15).Trim(), partNumber);
 	                curPos = Convert.ToInt16(curPos + 15);
                    decimal costPlast = commonFunctions.FilterDigits(importLine.Substring(Convert.ToInt32(curPos), 15).Trim(), partNumber);
 	                curPos = Convert.ToInt16(curPos + 15);
                    decimal costSteel = commonFunctions.FilterDigits(importLine.Substring(Convert.ToInt32(curPos), 15).Trim(), partNumber);
 	                curPos = Convert.ToInt16(curPos + 15);
                    decimal costShell = commonFunctions.FilterDigits(importLine.Substring(Convert.ToInt32(curPos), 15).Trim(), partNumber);
 	                // The material total adds the raw values, including any negatives, and only
 	                // the stored total is set to 0 when the sum is not positive. For example, 10,
 	                // -3 and four zeros give 7.
 	                decimal materialTotal = costMaterial + costBrass + costCast + costPlast + costSteel + costShell;
 	                if(materialTotal > 0)
 	                    newCost.MaterialCost =materialTotal;
 	                else
 	                    newCost.MaterialCost  = 0;
 	                curPos = Convert.ToInt16(curPos + 15);
                    // Labor is a single field, and it is stored as 0 when FilterDigits returns
                    // zero or less.
                    decimal laborCost = commonFunctions.FilterDigits(importLine.Substring(Convert.ToInt32(curPos), 15).Trim(), partNumber);
 	                if(laborCost > 0)
 	                    newCost.LaborCost = laborCost;
 	                else
 	                    newCost.LaborCost = 0;
 	                curPos = Convert.ToInt16(curPos + 15);
                    decimal ovhdFactoryBurden = commonFunctions.FilterDigits(importLine.Substring(Convert.ToInt32(curPos), 15).Trim(), partNumber);
 	                if(ovhdFactoryBurden > 0)
 	                    newCost.O08FBUR = ovhdFactoryBurden;
 	                else
 	                    newCost.O08FBUR = 0;
 	                curPos = Convert.ToInt16(curPos + 15);
                    decimal ovhdPlannedBurden = commonFunctions.FilterDigits(importLine.Substring(Convert.ToInt32(curPos), 15).Trim(), partNumber);
 	                if(ovhdPlannedBurden > 0)
 	                    newCost.O09PBUR = ovhdPlannedBurden;
 	                else
 	                    newCost.O09PBUR = 0;
 	                curPos = Convert.ToInt16(curPos + 15);
                    decimal ovhdAMU = commonFunctions.FilterDigits(importLine.Substring(Convert.ToInt32(curPos), 15).Trim(), partNumber);
 	                if(ovhdAMU > 0)
 	                    newCost.O10AMU = ovhdAMU;
 	                else
 	                    newCost.O10AMU = 0;
 	                curPos = Convert.ToInt16(curPos + 15);
                    decimal ovhdBurden = commonFunctions.FilterDigits(importLine.Substring(Convert.ToInt32(curPos), 15).Trim(), partNumber);
 	                if(ovhdBurden > 0)
 	                    newCost.O11VBUR =  ovhdBurden;
 	                else
 	                    newCost.O11VBUR =  0;
 	                // Each overhead component is stored as 0 when not positive, but the total adds
 	                // the raw values. For example, 5, -2, 0 and 0 store 5, 0, 0 and 0, with an
 	                // OverHeadCost of 3.
 	                decimal ovhdTotal = ovhdFactoryBurden + ovhdPlannedBurden + ovhdAMU + ovhdBurden;
 	                if(ovhdTotal > 0)
 	                    newCost.OverHeadCost = ovhdTotal;
 	                else
 	                    newCost.OverHeadCost = 0;
 	                // Duplicate part numbers keep the first line's costs, and later lines for the
 	                // same part are parsed but not stored.
 	                if(!returnHash.ContainsKey(partNumber))
 	                    returnHash.Add(partNumber, newCost);
                }
            }
            sr.Close();
            fsImport.Close();
            sr = null;
            fsImport = null;
            return returnHash;
        }
    }

}
