/*
 * Loads fabrication open orders and completion history into the FAB database, and drives external
 * schedule, shipment, MES and item-master routines. Open orders come either from a list the caller
 * passes (LoadFAB) or from a tab-separated file (ImportFAB). Both paths cut fields to column
 * widths, write a "Parent:" key into kb_user_define_2, and ask the shared OrderSchData for a
 * schedule. Only rows that get a positive OrderLineId are kept, and UpdateOpenOrders writes those
 * rows with a FABHeaderData id. The history methods merge two completion sources and roll them
 * into per-day totals in FabCompWorkCtrs for the BUS group, the SM group and each active
 * cross-referenced work center.
 */
using System;
using System.IO;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using T2DS_FIT;
using Cola_DMS;

using Microsoft.VisualBasic;

namespace COLA_DMS
{
    /// <summary>
    /// Summary description for ErpData
    /// </summary>
    internal class EntityData
    {
        /// <summary>
        /// Scheduler that LoadFAB and ImportFAB use to find each order's schedule. Each of those
        /// methods replaces it with a new OrderSchData before its loop, so no lookup state carries
        /// over between calls.
        /// </summary>
        OrderSchData lcOrderSch;
        /// <summary>
        /// Enriches and filters orders the caller supplies. The FabOpenOrder objects are changed in
        /// place, and so is the caller's dvKbOrdNum. With faskbOrdOnly false, each order gets its
        /// nest note and is registered under its q2c number. The result holds only orders for which
        /// calSchedule returned a record with a positive OrderLineId. With faskbOrdOnly true, a
        /// scheduled order is also dropped when its trimmed kb_ord_nbr is already a key in
        /// dvKbOrdNum. fasfbOrdOnly is not read here.
        /// </summary>
        public List<FabOpenOrder> LoadFAB(List<FabOpenOrder> FabOrders, Dictionary<string, string> dvNestNote, 
                            Dictionary<string, FabOpenOrder> dvKbOrdNum, bool fasfbOrdOnly = false, bool faskbOrdOnly = false)
        {
            //Row:- (1)Catalog Number, (2)Dated, (3)Qty, (4)Group,(5)Location, (6)Part Number, (7)Nest ID, (8)Oper
            //(9)Ordered, (10)Order/Agg ID, (11)Sequence, (12)Status, (13)Work Center,(14)Internal Comment Line1,
            //(15)Internal Comment Line2, (16)AMAP Order Number, (17)Assembly Line, (18)Engine Code, 
            //(19)Expdt By, (20)Expdt Date, (21)Expdt Ind , (22)Fas Due Dt, (23)Build Plan Part #,
            //(24)Order Date, (25)KB Order#, (26)KB Ord Qty, (27)Original KB Due Date, (28)Prod Ln,
            //(29)KB Status, (30)KB User Define 1, (31)KB User Define 2, (32)KB User Note
            lcOrderSch = new OrderSchData();
            // Orders that pass both the schedule check and the kanban filter. Orders left out of
            // it have still been modified.
            List<FabOpenOrder> fabOrderFiltered = new List<FabOpenOrder>();
            // Reset for every order. It becomes true only when calSchedule returned a record for
            // this order, and it is required together with OrderLineId > 0 for the order to be
            // kept.
            bool CalSchLine = false;

                //Row:- (1)FB Catalog Number, (2)FB Dated, (3)FB Qty, (4)FB Group,(5)FB Location, (6)FB Part Number, (7)FB Nest ID, (8)FB Oper
                //(9)FB Ordered, (10)FB Kanban ID, (11)FB Sequence, (12)FB Status, (13)FB Work Center
                //(14)KB AMAP Order Number, (15)KB Assembly Line, (16)KB Expdt By, (17)KB Expdt Date, (18)KB Expdt Ind , 
                //(19)KB Fas Due Dt, (20)KB MFG Part #, (21)KB Order Date, (22)KB Order Number(22), (23)KB Ord Qty,
                //(24)KB Original Due Date, (25)KB Prod Ln, (26)KB Status, (27)KB User Define 1, (28)KB User Define 2, (29)KB User Note
            foreach (FabOpenOrder dtFOO in FabOrders)
            {
                CalSchLine = false;
                if (faskbOrdOnly == false)
                {
                    // A nest id with no entry gets the fixed text "Nest Not Found" rather than
                    // throwing on the dictionary indexer.
                    if (!dvNestNote.ContainsKey(dtFOO.fb_nest_id))
                    {
                        dtFOO.nest_notes = "Nest Not Found";
                    }
                    else
                    {
                        dtFOO.nest_notes = dvNestNote[dtFOO.fb_nest_id];
                    }
                    // For a duplicate q2c number the first order seen stays in the dictionary and
                    // later ones are ignored.
                    if (!dvKbOrdNum.ContainsKey(dtFOO.fb_q2c_nbr))
                    {
                        dvKbOrdNum.Add(dtFOO.fb_q2c_nbr, dtFOO);
                    }
                }

                // Cleared so the order ends with 0, and is therefore dropped, unless a schedule is
                // found below.
                dtFOO.OrderLineId = 0;

                //if order was not found in database then build lead time and set the
                //orderlineId
                string tValue = "";
                // The q2c prefix picks the parent text. KB and SP orders always get their fixed
                // parent value. MO orders get the kanban value only when kb_user_define_2 has no
                // "Parent:". Any other prefix leaves tValue empty and keeps whatever
                // kb_user_define_2 already holds.
                if (dtFOO.fb_q2c_nbr.StartsWith("KB"))
                {
                    tValue = "Parent: 0_KANBAN_xxxxxx";
                }
                else if (dtFOO.fb_q2c_nbr.StartsWith("SP"))
                {
                    tValue = "Parent: 0_SPAINT_xxxxxx";
                }
                else if (dtFOO.fb_q2c_nbr.StartsWith("MO"))
                {
                    if (!dtFOO.kb_user_define_2.Contains("Parent:"))
                    {
                        tValue = "Parent: 0_KANBAN_xxxxxx";
                    }
                }
                // This guard leaves kb_user_define_2 untouched when no branch above set tValue.
                // Both fixed values are 23 characters long and pass it.
                if (tValue.Length > 15 && tValue.Contains("Parent:"))
                {
                    dtFOO.kb_user_define_2 = tValue;
                }
                // After the 7 characters of "Parent:" are dropped and the rest is trimmed, at
                // least 15 characters must remain. For example, "Parent: 0_KANBAN_xxxxxx" leaves
                // "0_KANBAN_xxxxxx", which is exactly 15, so it is scheduled.
                if (dtFOO.kb_user_define_2.Contains("Parent:"))
                {
                    //Convert The Date The Parts Are New Start Schedule

                    if (dtFOO.kb_user_define_2.Substring(7).Trim().Length >= 15)
                    {
                        // calSchedule receives the whole order. A null result leaves OrderLineId
                        // at 0 and CalSchLine false, so the order is dropped.
                        FabOpenOrder ScheduledFOO = lcOrderSch.calSchedule(dtFOO);

                        if (ScheduledFOO != null)
                        {
                            // This schedule line id makes the order eligible for the result.
                            // UpdateOpenOrders later uses it to find or create the FABHeaderData
                            // row.
                            dtFOO.OrderLineId = ScheduledFOO.OrderLineId;
                            // Scheduled due dates replace the order's own dates only for a real
                            // parent. That means neither fixed kanban or paint value, and a parent
                            // text that does not contain the order's own q2c number.
                            if (!dtFOO.kb_user_define_2.Contains("0_KANBAN_xxxxxx") && !dtFOO.kb_user_define_2.Contains("0_SPAINT_xxxxxx") && !dtFOO.kb_user_define_2.Contains(dtFOO.fb_q2c_nbr))
                            {
                                dtFOO.kb_fas_due_dt = ScheduledFOO.kb_fas_due_dt;
                                dtFOO.kb_orig_due_dt = ScheduledFOO.kb_orig_due_dt;
                            }
                            // Marks that a schedule record came back. Without this flag the order
                            // would not be kept even with a valid line id.
                            CalSchLine = true;
                        }
                    }
                }

                //check table layout for correct width
                dtFOO.fb_catlg_nbr = Strings.Left(dtFOO.fb_catlg_nbr, 34).Trim();
                // Strings.Left returns the whole string when it is shorter than the width. For
                // example, a 40-character catalog number keeps its first 34 characters, then is
                // trimmed. Truncation runs after scheduling, so calSchedule saw the untrimmed
                // values.
                dtFOO.fb_grp = Strings.Left(dtFOO.fb_grp, 5).Trim();
                dtFOO.fb_mfg_loc = Strings.Left(dtFOO.fb_mfg_loc, 3).Trim();
                dtFOO.fb_mfg_part_nbr = Strings.Left(dtFOO.fb_mfg_part_nbr, 15).Trim();
                dtFOO.fb_nest_id = Strings.Left(dtFOO.fb_nest_id, 12).Trim();
                dtFOO.fb_oper_id = Strings.Left(dtFOO.fb_oper_id, 6).Trim();
                // The untrimmed q2c number was already used as the dvKbOrdNum key above. A value
                // with padding can therefore be stored under a key that differs from its trimmed
                // form.
                dtFOO.fb_q2c_nbr = Strings.Left(dtFOO.fb_q2c_nbr, 25).Trim();
                dtFOO.fb_status_cd = Strings.Left(dtFOO.fb_status_cd, 1).Trim();
                dtFOO.fb_workctr = Strings.Left(dtFOO.fb_workctr, 10).Trim();
                dtFOO.kb_amaps_ord_nbr = Strings.Left(dtFOO.kb_amaps_ord_nbr, 25).Trim();
                dtFOO.kb_ek_asmbly_ln = Strings.Left(dtFOO.kb_ek_asmbly_ln, 5).Trim();
                dtFOO.kb_expdt_by = Strings.Left(dtFOO.kb_expdt_by, 6).Trim();
                dtFOO.kb_expdt_ind = Strings.Left(dtFOO.kb_expdt_ind, 1).Trim();
                dtFOO.kb_mfg_part_nbr = Strings.Left(dtFOO.kb_mfg_part_nbr, 15).Trim();
                // Trimmed before the dvKbOrdNum lookup below, so that lookup compares the cut,
                // trimmed order number.
                dtFOO.kb_ord_nbr = Strings.Left(dtFOO.kb_ord_nbr, 25).Trim();
                dtFOO.kb_prod_ln = Strings.Left(dtFOO.kb_prod_ln, 4).Trim();
                dtFOO.kb_status_cd = Strings.Left(dtFOO.kb_status_cd, 1).Trim();
                dtFOO.kb_user_define_1 = Strings.Left(dtFOO.kb_user_define_1, 50).Trim();
                dtFOO.kb_user_define_2 = Strings.Left(dtFOO.kb_user_define_2, 50).Trim();
                dtFOO.kb_user_note = Strings.Left(dtFOO.kb_user_note, 50).Trim();

                // An order needs both a positive line id and a schedule record from this pass to
                // reach the result.
                if (dtFOO.OrderLineId > 0 && CalSchLine == true)
                {
                    if (faskbOrdOnly)
                    {
                        if (!dvKbOrdNum.ContainsKey(dtFOO.kb_ord_nbr))
                        {
                            fabOrderFiltered.Add(dtFOO);
                        }
                    }
                    else
                    {
                        fabOrderFiltered.Add(dtFOO);
                    }
                }
            }
            return fabOrderFiltered;
        }
        /// <summary>
        /// Runs the external FAS import on a fixed export file and reports the outcome as text. It
        /// returns "Completed" after a successful import and a not-found message when the file is
        /// missing. It returns "Failed On Import" when ImportFAS throws; the exception details are
        /// discarded.
        /// </summary>
        public string RunMPACScheduleUpdate()
        {
            string rString = "Completed";
            TELNOVIO.AlsaRex.clsFASorders claFASData = new TELNOVIO.AlsaRex.clsFASorders();
            //update holds some business rules
            if (File.Exists("S:\\Transfer\\SE0085dB\\OS\\FASExport\\mpac open orders.txt"))
            {
                try
                {
                    claFASData.ImportFAS("S:\\Transfer\\SE0085dB\\OS\\FASExport\\mpac open orders.txt");
                }
                catch
                {
                    // Returns straight from the catch block, so the caller only sees the message
                    // text and not the exception.
                    return rString = "Failed On Import";
                }
            }
            else
            {
                return rString = "Could not Find MPAC Open Orders.txt";
            }

            return rString;
        }
        /// <summary>
        /// Rewrites the open-order table from FabOpen. The stored procedure runs first in its own
        /// context. Each order is then inserted and saved in a fresh context, so a failure partway
        /// leaves the earlier orders saved. An order with a positive OrderLineId is linked to the
        /// first FABHeaderData row for that line, or to one created on the spot. Every other order
        /// gets FABHdrId 1.
        /// </summary>
        public void UpdateOpenOrders(List<FabOpenOrder> FabOpen)
        {

            //load the system copy
            using (SE0085FABEntities dtCTFabOpen = new SE0085FABEntities())
            {

                // Must complete before any insert below, since every open-order row is added after
                // this call returns.
                dtCTFabOpen.sp_DropCreateFabOR();
            }
            List<FabOpenOrder> aaOpenOrderLst = new List<FabOpenOrder>();
            // Refers to the same list the caller passed, not a copy, so the caller's orders
            // receive their FABHdrId values.
            aaOpenOrderLst = FabOpen;
            
            Dictionary<string, OrderLine> OrderLineIds = new Dictionary<string, OrderLine>();
          
            int tempFABHdrID;
            foreach (FabOpenOrder aFabOpn in aaOpenOrderLst)
            {

                // Get FABHdrId
                //if we have an orderLineID which means it has a schedule record
                tempFABHdrID = 1;
                // OrderLineId is nullable, as the .Value below shows. A null or 0 value skips the
                // header lookup and keeps the default id 1.
                if (aFabOpn.OrderLineId > 0)
                {
                    using (SE0085FABEntities dtFAB = new SE0085FABEntities())
                    {
                        // Deferred query: Count and First each send their own query to the
                        // database.
                        var varFAB = from fh in dtFAB.FABHeaderDatas
                                     where fh.OrderLineId == aFabOpn.OrderLineId
                                     select fh;
                        bool NewFABHeaderRecord = false;
                        if (varFAB == null)
                        {
                            NewFABHeaderRecord = true;
                        }
                        else if (varFAB.Count() != 0)
                        {
                            // If several headers share the order line, the first one returned is
                            // used.
                            tempFABHdrID = varFAB.First().FABHdrId;
                        }
                        else
                        {
                            NewFABHeaderRecord = true;
                        }

                        // The header is saved immediately so the database assigns FABHdrId, which
                        // is read back right after SaveChanges.
                        if (NewFABHeaderRecord == true)
                        {
                            FABHeaderData newFABHdr = new FABHeaderData();
                            newFABHdr.OrderLineId = aFabOpn.OrderLineId.Value;

                            //we set these just to get an FABHdrId so we can put it on the open orders
                            newFABHdr.FABHdrSubmitOrdDt = DateTime.Now;
                            newFABHdr.OrdShipSplt = 0;
                            // The three fixed 01/01/1901 dates fill the header's date fields. Day
                            // and month are both 01, so the text parses the same under either
                            // day-first or month-first culture order.
                            newFABHdr.FABHdrShipSpltDueDt = Convert.ToDateTime("01/01/1901");
                            newFABHdr.FABHdrFolderRcvDt = Convert.ToDateTime("01/01/1901");
                            newFABHdr.FABHdrFolderMRPDt = Convert.ToDateTime("01/01/1901");
                            dtFAB.FABHeaderDatas.Add(newFABHdr);
                            dtFAB.SaveChanges();
                            tempFABHdrID = newFABHdr.FABHdrId;
                        }
                    }
                }
                // Set on every order, including those that keep the default 1, before the order is
                // inserted.
                aFabOpn.FABHdrId = tempFABHdrID;
                using (var dtCT = new SE0085FABEntities())
                {
                    // A new context per order means each insert is committed on its own; no single
                    // transaction covers the batch.
                    dtCT.FabOpenOrders.Add(aFabOpn);
                    dtCT.SaveChanges();
                }

            }

            //Provide more info to user
            Console.WriteLine("Completed Open Orders Import");
        }
        /// <summary>
        /// Calls the special-paint removal stored procedure in its own context. Nothing is returned
        /// or checked.
        /// </summary>
        public void RemoveSpecialPaint()
        {


            using (SE0085FABEntities dtCTFabOpen = new SE0085FABEntities())
            {

                dtCTFabOpen.sp_RemoveSpecialPaint();
            }
        }
        /// <summary>
        /// Pushes each open order of one assembly line into the MES. Orders are read for a window
        /// from 30 days before today to 60 days after. Plant record 1 supplies the plant and its
        /// level, and the line is found by the abbreviation passed in. For each order line with MES
        /// rows, ScheduleOrder fills the rows before MESLoad writes them. Any exception for one
        /// line is swallowed and the loop moves on.
        /// </summary>
        public static void fasFU(string AssyLine)
        {
            TELNOVIO.AlsaRex.clsEngineAlsaRex alsarexDA = new TELNOVIO.AlsaRex.clsEngineAlsaRex();
            DateTime dBegDate = DateTime.Today.AddDays(-30);
            DateTime dEndDate = DateTime.Today.AddDays(60);
            List<TELNOVIO.StCl.scOrderData> openOrders = alsarexDA.rtnOVDataAllOpen(AssyLine, dBegDate, dEndDate);
            TELNOVIO.AlsaRex.clsPlant plantDA = new TELNOVIO.AlsaRex.clsPlant();
            TELNOVIO.StCl.scPlants plantRec = plantDA.rtnPlantById(1);
            TELNOVIO.AlsaRex.clsAssemblyLine asmLineDA = new TELNOVIO.AlsaRex.clsAssemblyLine(plantRec);
            TELNOVIO.StCl.scAssemblyLine asmLine = asmLineDA.rtnAssemblyLineByAbbrv(plantRec.PlantId, AssyLine);
            TELNOVIO.AlsaRex.clsEngineMES mesDA = new TELNOVIO.AlsaRex.clsEngineMES(plantRec.PlantLevel, asmLine.AssemLevel);
            foreach (TELNOVIO.StCl.scOrderData od in openOrders)
            {
                string tFO = od.OrderFO;
                string tLineNum = od.OrderLineNum;
                string tLineSL = od.OrderLineSL;
                string tLineSS = od.OrderLineSS;
                // The four order keys identify one order line. A null or empty result skips that
                // line.
                List<TELNOVIO.StCl.scMESUpdateFull> mesOrders = mesDA.LoadMESOrders(asmLine.LevelAbbrv, tFO, tLineNum, tLineSL, tLineSS);
                if (mesOrders != null && mesOrders.Count > 0)
                {
                    try
                    {
                        // The list is passed by ref, so MESLoad receives whatever list
                        // ScheduleOrder leaves in mesOrders.
                        mesDA.ScheduleOrder(ref mesOrders);
                        mesDA.MESLoad(plantRec, asmLine, mesOrders, true, false);
                    }
                    catch
                    {
                    }
                }
            }
        }
        /// <summary>
        /// Same MES push as fasFU, but for engineering orders over the last 30 days up to today.
        /// LoadByDt Org reads rtnEngrOrderStatus; Act and any other value read rtnEngrActRelease.
        /// When scheduling or loading fails, it prints the first row's q2c number and display
        /// sequence and continues with the next order.
        /// </summary>
        public static void LoadMESdata(string AssyLineAbbrv, emLoadOrdEngr LoadByDt = emLoadOrdEngr.Act)
        {
            string tAssyLine = AssyLineAbbrv;
            TELNOVIO.AlsaRex.clsEngineAlsaRex alsarexDA = new TELNOVIO.AlsaRex.clsEngineAlsaRex();
            DateTime dBegDate = DateTime.Today.AddDays(-30);
            DateTime dEndDate = DateTime.Today;
            List<TELNOVIO.StCl.scOrderImportInfo> engrOrders;
            switch (LoadByDt)
            {
                case emLoadOrdEngr.Org:
                    engrOrders = alsarexDA.rtnEngrOrderStatus(tAssyLine, dBegDate, dEndDate);
                    break;
                case emLoadOrdEngr.Act:
                    engrOrders = alsarexDA.rtnEngrActRelease(tAssyLine, dBegDate, dEndDate);
                    break;
                default:
                    engrOrders = alsarexDA.rtnEngrActRelease(tAssyLine, dBegDate, dEndDate);
                    break;
            }
            TELNOVIO.AlsaRex.clsPlant plantDA = new TELNOVIO.AlsaRex.clsPlant();
            TELNOVIO.StCl.scPlants plantRec = plantDA.rtnPlantById(1);
            TELNOVIO.AlsaRex.clsAssemblyLine asmLineDA = new TELNOVIO.AlsaRex.clsAssemblyLine(plantRec);
            TELNOVIO.StCl.scAssemblyLine asmLine = asmLineDA.rtnAssemblyLineByAbbrv(plantRec.PlantId, tAssyLine);
            TELNOVIO.AlsaRex.clsEngineMES mesDA = new TELNOVIO.AlsaRex.clsEngineMES(plantRec.PlantLevel, asmLine.AssemLevel);
            foreach (TELNOVIO.StCl.scOrderImportInfo oii in engrOrders)
            {
                string tFO = oii.OrderFO;
                string tLineNum = oii.OrderLineNum;
                string tLineSL = oii.OrderLineSL;
                string tLineSS = oii.OrderLineSS;
                List<TELNOVIO.StCl.scMESUpdateFull> mesOrders = mesDA.LoadMESOrders(asmLine.LevelAbbrv, tFO, tLineNum, tLineSL, tLineSS);
                if (mesOrders != null && mesOrders.Count > 0)
                {
                    try
                    {
                        mesDA.ScheduleOrder(ref mesOrders);
                        mesDA.MESLoad(plantRec, asmLine, mesOrders, true, false);
                    }
                    catch
                    {
                        // mesOrders has at least one row here because of the Count check, so index
                        // 0 exists.
                        Console.WriteLine(mesOrders[0].hd_q2c_nbr + " " + mesOrders[0].od_ln_dsply_seq_nbr);
                    }
                }
            }
        }
        /// <summary>
        /// Reads a tab-separated export into FabOpenOrder rows and skips the first line. Columns 0
        /// to 12 hold fab fields and the next 16 hold kanban fields. With faskbOrdOnly true the fab
        /// block is not read and the kanban block starts at column 0; with fasfbOrdOnly true the
        /// kanban block is skipped. Each row gets a parent key and is scheduled as in LoadFAB, and
        /// only rows with a positive OrderLineId are returned. A bad number or date makes Convert
        /// throw, and the exception reaches the caller.
        /// </summary>
        public List<FabOpenOrder> ImportFAB(Dictionary<string, string> dvNestNote, string ImportFile, bool fasfbOrdOnly = false, bool faskbOrdOnly = false)
        {
            // Local dictionary, so it only holds q2c numbers read earlier in this same file, and
            // only when faskbOrdOnly is false.
            Dictionary<string, FabOpenOrder> dvKbOrdNum = new Dictionary<string, FabOpenOrder>();
            lcOrderSch = new OrderSchData();
            StreamReader sr = File.OpenText(ImportFile);
            // Splits on tabs only. Adjacent tabs give empty strings, which the Convert calls below
            // reject.
            char[] cRead = { '\t' };
            List<FabOpenOrder> fabOrders = new List<FabOpenOrder>();
            // Offset of the kanban block: 13 after the fab block, and 0 when the fab block is
            // skipped.
            int kbPos = 0;

            //skip the header line
            sr.ReadLine();
            while (!(sr.EndOfStream == true))
            {
                string[] sFile = sr.ReadLine().Split(cRead);
                FabOpenOrder dtFOO = new FabOpenOrder();
                if (faskbOrdOnly == false)
                {
                    dtFOO.fb_catlg_nbr = Strings.Left(sFile[0], 34).Trim();
                    // Convert.ToDateTime and Convert.ToInt32 parse with the current culture and
                    // throw on blank or non-numeric text.
                    dtFOO.fb_cmpl_dt = Convert.ToDateTime(sFile[1]);
                    dtFOO.fb_cmpl_qty = Convert.ToInt32(sFile[2]);
                    dtFOO.fb_grp = Strings.Left(sFile[3], 5).Trim();
                    dtFOO.fb_mfg_loc = Strings.Left(sFile[4], 3).Trim();
                    dtFOO.fb_mfg_part_nbr = Strings.Left(sFile[5], 15).Trim();
                    dtFOO.fb_nest_id = Strings.Left(sFile[6], 12).Trim();
                    dtFOO.fb_oper_id = Strings.Left(sFile[7], 6).Trim();
                    dtFOO.fb_ord_qty = Convert.ToInt32(sFile[8]);
                    dtFOO.fb_q2c_nbr = Strings.Left(sFile[9], 25).Trim();
                    dtFOO.fb_seq_nbr = Convert.ToInt32(sFile[10]);
                    dtFOO.fb_status_cd = Strings.Left(sFile[11], 1).Trim();
                    dtFOO.fb_workctr = Strings.Left(sFile[12], 10).Trim();
                    if (!dvNestNote.ContainsKey(dtFOO.fb_nest_id))
                    {
                        dtFOO.nest_notes = "Nest Not Found";
                    }
                    else
                    {
                        dtFOO.nest_notes = dvNestNote[dtFOO.fb_nest_id];
                    }
                    // Set only inside this branch, so it stays 0 for every row when faskbOrdOnly
                    // is true.
                    kbPos = 13;
                    if (!dvKbOrdNum.ContainsKey(dtFOO.fb_q2c_nbr))
                    {
                        dvKbOrdNum.Add(dtFOO.fb_q2c_nbr, dtFOO);
                    }
                }
                if (fasfbOrdOnly == false)
                {
                    //kanban
                    dtFOO.kb_amaps_ord_nbr = Strings.Left(sFile[kbPos], 25).Trim();
                    dtFOO.kb_ek_asmbly_ln = Strings.Left(sFile[kbPos + 1], 5).Trim();
                    dtFOO.kb_expdt_by = Strings.Left(sFile[kbPos + 2], 6).Trim();
                    dtFOO.kb_expdt_dt = Convert.ToDateTime(sFile[kbPos + 3]);
                    dtFOO.kb_expdt_ind = Strings.Left(sFile[kbPos + 4], 1).Trim();
                    dtFOO.kb_fas_due_dt = Convert.ToDateTime(sFile[kbPos + 5]);
                    dtFOO.kb_mfg_part_nbr = Strings.Left(sFile[kbPos + 6], 15).Trim();
                    dtFOO.kb_ord_dt = Convert.ToDateTime(sFile[kbPos + 7]);
                    dtFOO.kb_ord_nbr = Strings.Left(sFile[kbPos + 8], 25).Trim();
                    dtFOO.kb_ord_qty = Convert.ToInt32(sFile[kbPos + 9]);
                    dtFOO.kb_orig_due_dt = Convert.ToDateTime(sFile[kbPos + 10]);
                    dtFOO.kb_prod_ln = Strings.Left(sFile[kbPos + 11], 4).Trim();
                    dtFOO.kb_status_cd = Strings.Left(sFile[kbPos + 12], 1).Trim();
                    dtFOO.kb_user_define_1 = Strings.Left(sFile[kbPos + 13], 50).Trim();
                    dtFOO.kb_user_define_2 = Strings.Left(sFile[kbPos + 14], 50).Trim();
                    dtFOO.kb_user_note = Strings.Left(sFile[kbPos + 15], 50).Trim();
                }
                dtFOO.OrderLineId = 0;

                //build the parent key used to look up the schedule
                string tValue = "";
                // Unlike LoadFAB, the value chosen here always replaces kb_user_define_2, even
                // when it is empty.
                if (dtFOO.fb_q2c_nbr.StartsWith("KB"))
                {
                    tValue = "Parent: 0_KANBAN_xxxxxx";
                }
                else if (dtFOO.fb_q2c_nbr.StartsWith("SP"))
                {
                    tValue = "Parent: 0_SPAINT_xxxxxx";
                }
                else if (dtFOO.fb_q2c_nbr.StartsWith("MO"))
                {
                    // MO rows use the kb_user_define_2 value as read from the file. The row is
                    // only scheduled if that text already contains "Parent:".
                    tValue = dtFOO.kb_user_define_2;
                }
                else if (dtFOO.fb_q2c_nbr != null)
                {
                    // For any other q2c number the key is built from the order and raw columns 13,
                    // 14 and 15. These columns are read regardless of kbPos.
                    string tPN = dtFOO.fb_q2c_nbr;
                    string tRel = Convert.ToString(sFile[13]).Trim();
                    // Left-pads the release with zeros to three characters. For example, "5"
                    // becomes "005" and "12" becomes "012"; longer values stay as read.
                    if (tRel.Length == 1)
                    {
                        tRel = "00" + tRel;
                    }
                    else if (tRel.Length == 2)
                    {
                        tRel = "0" + tRel;
                    }
                    // tLL comes from column 15 and tLN from column 14. Each is at most two
                    // characters after trimming.
                    string tLL = Strings.Left(sFile[15], 2).Trim();
                    string tLN = Strings.Left(sFile[14], 2).Trim();

                    // No space after the colon. For example, order "A1234", release "005", tLL
                    // "AB" and tLN "CD" give "Parent:A1234005ABCD". Only 12 characters follow
                    // "Parent:", which is below 15, so that row is not scheduled.
                    tValue = "Parent:" + tPN + tRel + tLL + tLN;
                }
                dtFOO.kb_user_define_2 = tValue;
                if (dtFOO.kb_user_define_2.Contains("Parent:"))
                {
                    // Same rule as LoadFAB: at least 15 characters must follow "Parent:" after
                    // trimming.
                    if (dtFOO.kb_user_define_2.Substring(7).Trim().Length >= 15)
                    {
                        FabOpenOrder ScheduledFOO = lcOrderSch.calSchedule(dtFOO);

                        if (ScheduledFOO != null)
                        {
                            dtFOO.OrderLineId = ScheduledFOO.OrderLineId;
                            // A key built from columns 13 to 15 always contains fb_q2c_nbr, so
                            // those rows keep the file's due dates. Only rows whose parent text
                            // lacks their own q2c number and both fixed values take the scheduled
                            // dates.
                            if (!dtFOO.kb_user_define_2.Contains("0_KANBAN_xxxxxx") && !dtFOO.kb_user_define_2.Contains("0_SPAINT_xxxxxx") && !dtFOO.kb_user_define_2.Contains(dtFOO.fb_q2c_nbr))
                            {
                                dtFOO.kb_fas_due_dt = ScheduledFOO.kb_fas_due_dt;
                                dtFOO.kb_orig_due_dt = ScheduledFOO.kb_orig_due_dt;
                            }
                        }
                    }
                }

                // Unlike LoadFAB, no separate schedule flag is checked; a positive OrderLineId
                // alone decides.
                if (dtFOO.OrderLineId > 0)
                {
                    if (faskbOrdOnly)
                    {
                        if (!dvKbOrdNum.ContainsKey(dtFOO.kb_ord_nbr))
                        {
                            fabOrders.Add(dtFOO);
                        }
                    }
                    else
                    {
                        fabOrders.Add(dtFOO);
                    }
                }
                // Printed for every line read, whether or not the row is kept.
                Console.WriteLine(dtFOO.kb_ord_nbr + "  " + dtFOO.kb_mfg_part_nbr + "  " + dtFOO.kb_ord_qty);
            }
            sr.Close();
            return fabOrders;
        }
        /// <summary>
        /// Builds completion history from database queries and writes the daily rollups. History
        /// comes from the fashfbord and fashkbord join for the last 15 days. Internal completes
        /// from the fasfbord and faskbord join are appended when no order in dtFabOpenOrders has
        /// the same kanban order and part. The combined list then feeds the BUS and SM totals and
        /// one daily series per active work center.
        /// </summary>
        public void ProcessHistory(List<FabOpenOrder> dtFabOpenOrders)
        {
            DatabaseConnections dbDA = new DatabaseConnections();


            //4/19/2017 we only want to import work centers that are in the production work center cross ref
            List<string> WorkCenters = new List<string>();
            using (var vFAB = new SE0085FABEntities())
            {
                // Active cross-reference rows, except those with value 19 or 20. Read once before
                // the rollups, and each name produces its own daily series.
                var WCs  = vFAB.ProdWCXrefs.Where(wc => (wc.ProdWCXrefActive == true) && ((wc.ProdWCXrefValue != 19) && (wc.ProdWCXrefValue != 20))).Select(wc => wc.ProdWorkCtr);
                WorkCenters = WCs.ToList();
            }

            //Import Only the History from the Past 15 Days
            DateTime dBegDate  = DateTime.Today.AddDays(-15);
            // The SQL text is handed to DatabaseConnections.ImportFASFABHistory, which returns the
            // rows as FabOpenOrder objects.
            List<FabOpenOrder> dtFASFABHist = dbDA.ImportFASFABHistory(FASFABHistoryCompQuery(dBegDate));
            //upload fasfbord/faskbord (Completes)
            List<FabOpenOrder> dtFASInternalComp = dbDA.ImportFASFABHistory(FASFABInternalCompQuery());
            List<FabOpenOrder> tdtFASFABHist = new List<FabOpenOrder>();
            // Keeps an internal complete only when no open order matches both kb_ord_nbr and
            // kb_mfg_part_nbr. Orders still in the open list are left out.
            foreach (FabOpenOrder FOO in dtFASInternalComp)
            {
                var fooSel = dtFabOpenOrders.Where(oq => (oq.kb_ord_nbr == FOO.kb_ord_nbr) && (oq.kb_mfg_part_nbr == FOO.kb_mfg_part_nbr));
                if ((fooSel == null))
                {
                    tdtFASFABHist.Add(FOO);
                }
                else if ((fooSel.Count() == 0))
                {
                    tdtFASFABHist.Add(FOO);
                }
            }
            // Appended after the date-limited history. Rows found in both sources are not removed
            // here; the grouping in the rollups collapses rows with equal order, part and
            // quantity.
            dtFASFABHist.AddRange(tdtFASFABHist);
            // Both rollups cover today−15 up to today, exclusive. That is 15 whole days, and
            // today's completions are not counted.
            UpdateFABBUSComp(dtFASFABHist, DateTime.Today.AddDays(-15), DateTime.Today);
            UpdateFABSMComp(dtFASFABHist, DateTime.Today.AddDays(-15), DateTime.Today);
            //Upload Work Center Data
            //168 upload FabCompWorkCtr
            foreach (string wc in WorkCenters)
            {
                UpdateFABWorkCtrComp(dtFASFABHist, wc, DateTime.Today.AddDays(-15), DateTime.Today);
            }
        }

        /// <summary>
        /// Builds SQL that joins fab and kanban history on location and on q2c number = kanban
        /// order number. It keeps location '085', groups below '221' (a string comparison) or equal
        /// to '321', and completion dates on or after StartDate. Status D or X on either side is
        /// excluded. The date text comes from ToShortDateString, so its format follows the current
        /// culture.
        /// </summary>
        private string FASFABHistoryCompQuery(DateTime StartDate)
        {

            string tDate = "01/01/1901";
            tDate = StartDate.ToShortDateString();


                return "select distinct fb.catlg_nbr, fb.cmpl_dt, fb.cmpl_qty, fb.grp, fb.mfg_loc, fb.mfg_part_nbr, fb.nest_id, fb.oper_id, fb.ord_qty, fb.q2c_nbr, fb.seq_nbr, fb.status_cd, fb.workctr, kb.amaps_ord_nbr, kb.ek_asmbly_ln, kb.expdt_by, kb.expdt_dt, kb.expdt_ind, kb.fas_due_dt, kb.mfg_part_nbr, kb.ord_dt, kb.ord_nbr, kb.ord_qty, kb.orig_due_dt, kb.prod_ln, kb.status_cd, kb.user_define_1, kb.user_define_2, kb.user_note from dbfas.dbo.fashfbord as fb join dbfas.dbo.fashkbord as kb on fb.mfg_loc = kb.mfg_loc and fb.q2c_nbr = kb.ord_nbr where fb.mfg_loc = '085' and (fb.grp < '221' or fb.grp = '321') and fb.cmpl_dt >= convert(datetime,'" + tDate + "') and fb.status_cd <> 'D' and fb.status_cd <> 'X' and kb.status_cd <> 'D' and kb.status_cd <> 'X' ";
        }
        /// <summary>
        /// Same columns and filters on the current fab and kanban tables. The fixed 01/01/1901
        /// bound means the completion date does not narrow the result.
        /// </summary>
        private string FASFABInternalCompQuery()
        {
                return "select distinct fb.catlg_nbr, fb.cmpl_dt, fb.cmpl_qty, fb.grp, fb.mfg_loc, fb.mfg_part_nbr, fb.nest_id, fb.oper_id, fb.ord_qty, fb.q2c_nbr, fb.seq_nbr, fb.status_cd, fb.workctr, kb.amaps_ord_nbr, kb.ek_asmbly_ln, kb.expdt_by, kb.expdt_dt, kb.expdt_ind, kb.fas_due_dt, kb.mfg_part_nbr, kb.ord_dt, kb.ord_nbr, kb.ord_qty, kb.orig_due_dt, kb.prod_ln, kb.status_cd, kb.user_define_1, kb.user_define_2, kb.user_note from dbfas.dbo.fasfbord as fb join dbfas.dbo.faskbord as kb on fb.mfg_loc = kb.mfg_loc and fb.q2c_nbr = kb.ord_nbr where fb.mfg_loc = '085' and (fb.grp < '221' or fb.grp = '321') and fb.cmpl_dt >= convert(datetime,'01/01/1901') and fb.status_cd <> 'D' and fb.status_cd <> 'X' and kb.status_cd <> 'D' and kb.status_cd <> 'X' ";
        }
        /// <summary>
        /// File-based counterpart of ProcessHistory. Both files go through ImportFAB with both
        /// flags false, so their rows are re-parsed and re-scheduled, and only rows with a schedule
        /// line id survive. Merging and rollups then run exactly as in ProcessHistory, against
        /// dtFabOpenOrders.
        /// </summary>
        public void ImportHistory(List<FabOpenOrder> dtFabOpenOrders, 
            Dictionary<string, string> dvNestNote, 
            string ImportFileFabHistory,
            string ImportFileInternalComp
            )
        {

        #region imports
        //212152 Upload Past Due History wasn't picking up completes from Work Center Alerts
            //where work centers were set in the schedule, this is because we were using the completes from open orders
            //and always seeing if orders was in open orders.

             //4/19/2017 we only want to import work centers that are in the production work center cross ref
            List<string> WorkCenters = new List<string>();
            using (var vFAB = new SE0085FABEntities())
            {
                var WCs = vFAB.ProdWCXrefs.Where(wc => (wc.ProdWCXrefActive == true) && ((wc.ProdWCXrefValue != 19) && (wc.ProdWCXrefValue != 20))).Select(wc => wc.ProdWorkCtr);
                WorkCenters = WCs.ToList();
            }

            // Each ImportFAB call replaces lcOrderSch, so the two files are scheduled with
            // separate scheduler instances.
            List<FabOpenOrder> dtFASFABHist = ImportFAB(dvNestNote, ImportFileFabHistory, false, false);
            //upload fasfbord/faskbord (Completes)
            List<FabOpenOrder> dtFASInternalComp = ImportFAB(dvNestNote, ImportFileInternalComp, false, false);
            List<FabOpenOrder> tdtFASFABHist = new List<FabOpenOrder>();
            foreach (FabOpenOrder FOO in dtFASInternalComp)
            {
                var fooSel = dtFabOpenOrders.Where(oq => (oq.kb_ord_nbr == FOO.kb_ord_nbr) && (oq.kb_mfg_part_nbr == FOO.kb_mfg_part_nbr));
                if ((fooSel == null))
                {
                    tdtFASFABHist.Add(FOO);
                }
                else if ((fooSel.Count() == 0))
                {
                    tdtFASFABHist.Add(FOO);
                }
            }


            dtFASFABHist.AddRange(tdtFASFABHist);
        #endregion

            UpdateFABBUSComp(dtFASFABHist, DateTime.Today.AddDays(-15), DateTime.Today);
            UpdateFABSMComp(dtFASFABHist, DateTime.Today.AddDays(-15), DateTime.Today);
            //Upload Work Center Data
            //168 upload FabCompWorkCtr
            foreach (string wc in WorkCenters)
            {
                UpdateFABWorkCtrComp(dtFASFABHist, wc, DateTime.Today.AddDays(-15), DateTime.Today);
            }
        }
        /// <summary>
        /// Writes daily BUS totals into FabCompWorkCtrs. A row qualifies when its completed
        /// quantity is above 0, its completion date is within [StartDate, EndDate), its assembly
        /// line is "FAB", and its work center is 158FRAN or 158CBUS. Rows with the same order, part
        /// and quantity collapse into one, which carries the latest completion and due dates. Each
        /// day is then upserted under the label "BUS".
        /// </summary>
        private void UpdateFABBUSComp(List<FabOpenOrder> FABData, DateTime StartDate, DateTime EndDate)
        {
            // Deferred query, re-run with its grouping for each day's two sums. For example, two
            // rows for order K1 and part P, each with quantity 4 and completed on days 3 and 5,
            // become one row dated day 5. Quantities 4 and 6 would stay two rows.
            var fabBUSLst = FABData.Where(fd => ((fd.fb_cmpl_qty > 0
                                                        && fd.fb_cmpl_dt >= StartDate
                                                        && fd.fb_cmpl_dt < EndDate
                                                        && fd.kb_ek_asmbly_ln == "FAB"
                                                        && (fd.fb_workctr == "158FRAN" || fd.fb_workctr == "158CBUS"))))
                                                        .GroupBy(fd => new { fd.kb_ord_nbr, fd.kb_mfg_part_nbr, fd.fb_cmpl_qty })
                                                        .Select(sm => new FabOpenOrder() 
                                                        { 
                                                            kb_ord_nbr = sm.Key.kb_ord_nbr, 
                                                            kb_mfg_part_nbr = sm.Key.kb_mfg_part_nbr, 
                                                            fb_cmpl_qty = sm.Key.fb_cmpl_qty,
                                                            fb_cmpl_dt= sm.Max(a => a.fb_cmpl_dt),
                                                            kb_fas_due_dt= sm.Max(b => b.kb_fas_due_dt)
                                                        })
                                                        .Distinct();
            // Each pass covers [dtBeg, dtEnd). With StartDate today−15 and EndDate today there are
            // 15 passes, and the last one covers yesterday.
            DateTime dtBeg = StartDate;
            DateTime dtEnd = StartDate.AddDays(1);
            using (SE0085FABEntities dtFAB = new SE0085FABEntities())
            {
                while (dtEnd <= EndDate)
                {

                    // Sum returns 0 for a day with no rows, so such days are written with zero
                    // quantities rather than skipped.
                    int? CompQty = fabBUSLst.Where(fd => ((fd.fb_cmpl_dt >= dtBeg)
                                                        && (fd.fb_cmpl_dt < dtEnd))).Sum(fd => fd.fb_cmpl_qty);
                    // Past due means completed strictly after the group's latest FAS due date,
                    // with times compared too. A completion exactly at the due moment counts as on
                    // time.
                    int? InternalCompPastDue = fabBUSLst.Where(fd => ((fd.fb_cmpl_dt >= dtBeg)
                                                        && (fd.fb_cmpl_dt < dtEnd))
                                                        && (fd.fb_cmpl_dt > fd.kb_fas_due_dt))
                                                        .Sum(fd => fd.fb_cmpl_qty);
                    if (CompQty != null)
                    {
                        Console.WriteLine("comp_dt {0} cmpl_qty {1}", dtBeg, CompQty);
                        FabCompWorkCtr tempFWSsubmit = new FabCompWorkCtr()
                        {
                            CompDate = dtBeg,
                            CompWorkCtr = "BUS",
                            CompQty = (int)CompQty,
                            PastDueQty = (int)InternalCompPastDue
                        };
                        // An existing row is matched by date and the "BUS" label and updated in
                        // place. Otherwise a new row is added, so reruns overwrite instead of
                        // duplicating.
                        var vsBus = dtFAB.FabCompWorkCtrs.Where(wk => (wk.CompDate == tempFWSsubmit.CompDate) && (wk.CompWorkCtr == tempFWSsubmit.CompWorkCtr));
                        if ((vsBus == null))
                        {
                            dtFAB.FabCompWorkCtrs.Add(tempFWSsubmit);
                        }
                        else if ((vsBus.Count() > 0))
                        {
                            FabCompWorkCtr tFWC = vsBus.FirstOrDefault();
                            tFWC.CompQty = tempFWSsubmit.CompQty;
                            tFWC.PastDueQty = tempFWSsubmit.PastDueQty;
                        }
                        else
                        {
                            dtFAB.FabCompWorkCtrs.Add(tempFWSsubmit);
                        }
                        // Saved once per day, so days already processed stay written if a later
                        // day fails.
                        dtFAB.SaveChanges();
                    }
                    dtBeg = dtEnd;
                    dtEnd = dtBeg.AddDays(1);
                }
            }
        }

        /// <summary>
        /// Same daily rollup as UpdateFABBUSComp, labelled "SM", over the 20 listed work centers.
        /// Work center text is compared exactly, without trimming.
        /// </summary>
        private void UpdateFABSMComp(List<FabOpenOrder> FABData, DateTime StartDate, DateTime EndDate)
        {

            //FAB Need Subtotal To Provide Decent Load Analysis for Subwelder

            var fabSMLst = FABData.Where(fd => ((fd.fb_cmpl_qty > 0
                                                        && fd.fb_cmpl_dt >= StartDate
                                                        && fd.fb_cmpl_dt < EndDate
                                                        && fd.kb_ek_asmbly_ln == "FAB"
                                                        && (fd.fb_workctr == "114EMK"
                                                            || fd.fb_workctr == "114AMA42"
                                                            || fd.fb_workctr == "114EPERM"
                                                            || fd.fb_workctr == "114SKR"
                                                            || fd.fb_workctr == "114TIG45"
                                                            || fd.fb_workctr == "114TR07"
                                                            || fd.fb_workctr == "114TR07P"
                                                            || fd.fb_workctr == "114TR07S"
                                                            || fd.fb_workctr == "114B1301"
                                                            || fd.fb_workctr == "11548X48"
                                                            || fd.fb_workctr == "11596X48"
                                                            || fd.fb_workctr == "115AMA51"
                                                            || fd.fb_workctr == "115PERM"
                                                            || fd.fb_workctr == "115SHR51"
                                                            || fd.fb_workctr == "115TAP51"
                                                            || fd.fb_workctr == "115BRK51"
                                                            || fd.fb_workctr == "118TECH"
                                                            || fd.fb_workctr == "118BRK81"
                                                            || fd.fb_workctr == "119WLD91"
                                                            || fd.fb_workctr == "10290101" )))
                                                )
                                                .GroupBy(fd => new { fd.kb_ord_nbr, fd.kb_mfg_part_nbr, fd.fb_cmpl_qty })
                                                .Select(sm => new FabOpenOrder()
                                                {
                                                    kb_ord_nbr = sm.Key.kb_ord_nbr,
                                                    kb_mfg_part_nbr = sm.Key.kb_mfg_part_nbr,
                                                    fb_cmpl_qty = sm.Key.fb_cmpl_qty,
                                                    fb_cmpl_dt = sm.Max(a => a.fb_cmpl_dt),
                                                    kb_fas_due_dt = sm.Max(b => b.kb_fas_due_dt)
                                                })
                                                .Distinct();

            DateTime dtBeg = StartDate;
            DateTime dtEnd = StartDate.AddDays(1);
            using (SE0085FABEntities dtFAB = new SE0085FABEntities())
            {
                while (dtEnd <= EndDate)
                {

                    int? CompQty = fabSMLst.Where(fd => ((fd.fb_cmpl_dt >= dtBeg)
                                                        && (fd.fb_cmpl_dt < dtEnd))).Sum(fd => fd.fb_cmpl_qty);
                    int? InternalCompPastDue = fabSMLst.Where(fd => ((fd.fb_cmpl_dt >= dtBeg)
                                                        && (fd.fb_cmpl_dt < dtEnd))
                                                        && (fd.fb_cmpl_dt > fd.kb_fas_due_dt))
                                                        .Sum(fd => fd.fb_cmpl_qty);
                    if (CompQty != null)
                    {
                        Console.WriteLine("comp_dt {0} cmpl_qty {1}", dtBeg, CompQty);
                        FabCompWorkCtr tempFWSsubmit = new FabCompWorkCtr()
                        {
                            CompDate = dtBeg,
                            CompWorkCtr = "SM",
                            CompQty = (int)CompQty,
                            PastDueQty = (int)InternalCompPastDue
                        };
                        var vsBus = dtFAB.FabCompWorkCtrs.Where(wk => (wk.CompDate == tempFWSsubmit.CompDate) && (wk.CompWorkCtr == tempFWSsubmit.CompWorkCtr));
                        if ((vsBus == null))
                        {
                            dtFAB.FabCompWorkCtrs.Add(tempFWSsubmit);
                        }
                        else if ((vsBus.Count() > 0))
                        {
                            FabCompWorkCtr tFWC = vsBus.FirstOrDefault();
                            tFWC.CompQty = tempFWSsubmit.CompQty;
                            tFWC.PastDueQty = tempFWSsubmit.PastDueQty;
                        }
                        else
                        {
                            dtFAB.FabCompWorkCtrs.Add(tempFWSsubmit);
                        }
                        dtFAB.SaveChanges();
                    }
                    dtBeg = dtEnd;
                    dtEnd = dtBeg.AddDays(1);
                }
            }
        }

        /// <summary>
        /// Same daily rollup for one work center, labelled with WorkCenter as given. fb_workctr is
        /// trimmed before the comparison but WorkCenter is not, so a padded name matches nothing.
        /// The null checks below turn a missing sum into 0 for either quantity.
        /// </summary>
        private void UpdateFABWorkCtrComp(List<FabOpenOrder> FABData, string WorkCenter, DateTime StartDate, DateTime EndDate)
        {
            var vFABData = FABData.Where(fd => ((fd.fb_cmpl_qty > 0
                                                        && fd.fb_cmpl_dt >= StartDate
                                                        && fd.fb_cmpl_dt < EndDate
                                                        && fd.kb_ek_asmbly_ln == "FAB"
                                                        && fd.fb_workctr.Trim() == WorkCenter)))
                                                        .GroupBy(fd => new { fd.kb_ord_nbr, fd.kb_mfg_part_nbr, fd.fb_cmpl_qty })
                                                        .Select(wc => new FabOpenOrder()
                                                        {
                                                            kb_ord_nbr = wc.Key.kb_ord_nbr,
                                                            kb_mfg_part_nbr = wc.Key.kb_mfg_part_nbr,
                                                            fb_cmpl_qty = wc.Key.fb_cmpl_qty,
                                                            fb_cmpl_dt = wc.Max(a => a.fb_cmpl_dt),
                                                            kb_fas_due_dt = wc.Max(b => b.kb_fas_due_dt)
                                                        })
                                                        .Distinct();
            DateTime dtBeg = StartDate;
            DateTime dtEnd = StartDate.AddDays(1);
            using (SE0085FABEntities dtFAB = new SE0085FABEntities())
            {
                while (dtEnd <= EndDate)
                {

                    int? CompQty = vFABData.Where(fd => ((fd.fb_cmpl_dt >= dtBeg)
                                                        && (fd.fb_cmpl_dt < dtEnd))).Sum(fd => fd.fb_cmpl_qty);
                    int? InternalCompPastDue = vFABData.Where(fd => ((fd.fb_cmpl_dt >= dtBeg)
                                                        && (fd.fb_cmpl_dt < dtEnd))
                                                        && (fd.fb_cmpl_dt > fd.kb_fas_due_dt))
                                                        .Sum(fd => fd.fb_cmpl_qty);
                    if (CompQty != null)
                    {
                        Console.WriteLine("comp_dt {0} cmpl_qty {1}", dtBeg, CompQty);
                        FabCompWorkCtr tempFWSsubmit = new FabCompWorkCtr();
                        tempFWSsubmit.CompDate = dtBeg;
                        tempFWSsubmit.CompWorkCtr = WorkCenter;
                        if (CompQty == null)
                        {
                            tempFWSsubmit.CompQty = 0;
                        }
                        else
                        {
                            tempFWSsubmit.CompQty = (int)CompQty;
                        }
                        if (InternalCompPastDue == null)
                        {
                            tempFWSsubmit.PastDueQty = 0;
                        }
                        else
                        {
                            tempFWSsubmit.PastDueQty = (int)InternalCompPastDue;
                        }

                        var vsBus = dtFAB.FabCompWorkCtrs.Where(wk => (wk.CompDate == tempFWSsubmit.CompDate) && (wk.CompWorkCtr == tempFWSsubmit.CompWorkCtr));
                        if ((vsBus == null))
                        {
                            dtFAB.FabCompWorkCtrs.Add(tempFWSsubmit);
                        }
                        else if ((vsBus.Count() > 0))
                        {
                            FabCompWorkCtr tFWC = vsBus.FirstOrDefault();
                            tFWC.CompQty = tempFWSsubmit.CompQty;
                            tFWC.PastDueQty = tempFWSsubmit.PastDueQty;
                        }
                        else
                        {
                            dtFAB.FabCompWorkCtrs.Add(tempFWSsubmit);
                        }
                        dtFAB.SaveChanges();
                    }
                    dtBeg = dtEnd;
                    dtEnd = dtBeg.AddDays(1);
                }
            }
        }
        /// <summary>
        /// Variant of ImportHistory. Internal completes are compared with dtFabLoaded, and only
        /// those that pass Add2FabComplete are merged. The BUS and SM totals use those merged
        /// completes plus all file history. Afterwards each internal complete that passes the
        /// filter is appended to the history list, whether or not it matched dtFabLoaded, and the
        /// per-work-center totals use that extended list.
        /// </summary>
        public void ImportFASHistory(List<FabOpenOrder> dtFabLoaded, List<FabOpenOrder> dtFabOpenOrders, Dictionary<string, string> dvNestNote, 
                            string ImportFileFabHistory, string ImportFileInternalComp)
        {
            //4/19/2017 we only want to import work centers that are in the production work center cross ref
            List<string> WorkCenters = new List<string>();
            using (var vFAB = new SE0085FABEntities())
            {
                var WCs = vFAB.ProdWCXrefs.Where(wc => (wc.ProdWCXrefActive == true) && ((wc.ProdWCXrefValue != 19) && (wc.ProdWCXrefValue != 20))).Select(wc => wc.ProdWorkCtr);
                WorkCenters = WCs.ToList();
            }

#region reading
            //upload fashfbord
            List<FabOpenOrder> dtFASFABHist = ImportFAB(dvNestNote, ImportFileFabHistory, false, false);

            //upload fasfbord/faskbord (Completes)
            //KBOrder tells us goods built, ie outbounds defined on data.  FBOrder tells us what made it to painting.
            List<FabOpenOrder> dtFASInternalComp = ImportFAB(dvNestNote, ImportFileInternalComp, false, false);
            //201123 FB order only goes to start of paint so we find Orders that weren't in our completed folders.
            //so we know Paint is not gating us.
            List<FabOpenOrder> tdtFASFABHist = new List<FabOpenOrder>();
            foreach (FabOpenOrder FOO in dtFASInternalComp)
            {
                // Matches on both kanban order number and part, the same rule the other history
                // methods apply to open orders.
                var fooSel = dtFabLoaded.Where(oq => (oq.kb_ord_nbr == FOO.kb_ord_nbr) && (oq.kb_mfg_part_nbr == FOO.kb_mfg_part_nbr));
                if ((fooSel == null))
                {
                    Add2FabComplete(ref tdtFASFABHist, FOO); 
                }
                else if ((fooSel.Count() == 0))
                {
                    Add2FabComplete(ref tdtFASFABHist, FOO);
                }
            }

            //Kb Sales Order to Orders Found on the BUS
            tdtFASFABHist.AddRange(dtFASFABHist);
#endregion

            // Runs before the append loop below, so BUS and SM see only the merged list built
            // above.
            UpdateFABBUSComp(tdtFASFABHist, DateTime.Today.AddDays(-15), DateTime.Today);
            UpdateFABSMComp(tdtFASFABHist, DateTime.Today.AddDays(-15), DateTime.Today);

            //Add the Internal Order To the FaBComplete So We Get Those Records There.
            foreach (FabOpenOrder FObInc in dtFASInternalComp)
            {
                // The elements of dtFASFABHist were already copied into tdtFASFABHist by AddRange,
                // so appending here does not change the BUS and SM input.
                Add2FabComplete(ref dtFASFABHist, FObInc);
            }

            //Upload Work Center Data
            //168 upload FabCompWorkCtr
            foreach (string wc in WorkCenters)
            {
                UpdateFABWorkCtrComp(dtFASFABHist, wc, DateTime.Today.AddDays(-15), DateTime.Today);
            }

        }
        /// <summary>
        /// Adds the order unless its part number contains M8, SCB-0M, SWB-0M or PZ4-0M, and work
        /// center 10290101 overrides that exclusion. For example, part "XM8-1" at 114EMK is
        /// skipped, while the same part at 10290101 is added.
        /// </summary>
        private void Add2FabComplete(ref List<FabOpenOrder> FabComp, FabOpenOrder FabOrder)
        {
            if ((!FabOrder.kb_mfg_part_nbr.Contains("M8") &&
                 !FabOrder.kb_mfg_part_nbr.Contains("SCB-0M") &&
                 !FabOrder.kb_mfg_part_nbr.Contains("SWB-0M") &&
                 !FabOrder.kb_mfg_part_nbr.Contains("PZ4-0M")) ||
                FabOrder.fb_workctr.Contains("10290101"))
            {
                FabComp.Add(FabOrder);
            }
        }

        public void SOU()
        {
            TELNOVIO.StCl.scPlants scPlantRec = new TELNOVIO.StCl.scPlants();
            TELNOVIO.StCl.scLevels scPlantLevel = new TELNOVIO.StCl.scLevels();
            TELNOVIO.StCl.scLevels sclevelRec = new TELNOVIO.StCl.scLevels();
            System.Collections.IEnumerator xlEnum = null;

            //New schema--update to step times to only look at one level

            scPlantRec = new TELNOVIO.AlsaRex.clsPlant().rtnPlantById(1);
            TELNOVIO.AlsaRex.clsAssemblyLine xlAsmlData = new TELNOVIO.AlsaRex.clsAssemblyLine(scPlantRec);
            scPlantLevel = scPlantRec.PlantLevel;
            sclevelRec = xlAsmlData.rtnAssemblyLineById(1);
            TELNOVIO.AlsaRex.clsShipments xlShipImporter = new TELNOVIO.AlsaRex.clsShipments(scPlantLevel, sclevelRec);
            TELNOVIO.StCl.scAssemblyLine[] scAssemblyLineArr = xlAsmlData.rtnAssemblyLines(true).ToArray();

            ArrayList orderArrayList;
            orderArrayList = xlShipImporter.ImportShipments("S:\\Public\\TOLT\\mtdship.txt", scPlantRec, scAssemblyLineArr);
            try
            {
                
                // Each ArrayList element is cast to scOrderImportInfo. An element of another type
                // throws InvalidCastException and ends the loop.
                foreach (TELNOVIO.StCl.scOrderImportInfo oii in orderArrayList)
                {
                    xlShipImporter.UpdateShippedLines(oii);
                }
            }
            finally
            {
                if (xlEnum is IDisposable)
                    (xlEnum as IDisposable).Dispose();
            }
            GC.Collect();
            GC.WaitForPendingFinalizers();
        }
        /// <summary>
        /// Returns "first last" for the associate whose login equals the current Windows user name.
        /// First throws InvalidOperationException when no associate matches. The two First calls
        /// each run the query.
        /// </summary>
        public string GetUser()
        {
            string str = null;
            string SystemName = Environment.UserName;
            using (var ctx = new SE0085CTEntities())
            {
                var usrQry = ctx.Associates.Where(s => s.AssocLogin == SystemName);

                str = usrQry.First().AssocFirstName + " " + usrQry.First().AssocLastName;
            }
            //AssocId,AssocFirstName,AssocLastName,AssocShift,AssocLogin,AssocInactive
            return str;
        }
        /// <summary>
        /// Reads a fixed-width item file into scItemMaster objects. Vendor, routing and cost are
        /// merged from three hashtables keyed by part number. The whole file is held in memory,
        /// then passed to ImportItemsData in one call after the file is closed. A missing file
        /// throws on open, and a line shorter than 141 characters makes Substring throw.
        /// </summary>
        public void ImportParts2dB(Hashtable ldHashVendor, Hashtable ldHashRouting, Hashtable ldHashCost)
        {
            Cola_DMS.DMSController cDmsDA = new DMSController();
            int icounter = 0;
            int RoutingLoads = 0;
            int OverFlow = 0;
            int VendorLoads = 0;
            scPartCost oEmptyCost = new scPartCost();
            scPartCost tSCost;
            
            System.IO.FileStream flMimics = new System.IO.FileStream("S:\\Download\\MIMICS.txt", System.IO.FileMode.Open);
            System.IO.StreamReader LineReader = new System.IO.StreamReader(flMimics);
            System.Collections.ArrayList gdParts = new System.Collections.ArrayList();

            //Typically we trash the first line
            string cRead = LineReader.ReadLine();
            // Peek returns -1 at the end of the stream, which stops the loop.
            while (LineReader.Peek() > 0)
            {
                OverFlow += 1;
                // Progress is printed once per 1001 lines, because the counter resets after
                // passing 1000. For example, position 5,000,000 of 20,000,000 prints "% Complete;
                // 25.00". The trailing \r makes each update overwrite the same console line.
                if (OverFlow > 1000)
                {
                    OverFlow = 0;
                    System.Console.Write("% Complete; " + Strings.Format((Convert.ToDouble(LineReader.BaseStream.Position) / Convert.ToDouble(LineReader.BaseStream.Length)) * 100, "0.00") + "\r");
                }
                TELNOVIO.StCl.scItemMaster scItem = new TELNOVIO.StCl.scItemMaster();
                cRead = LineReader.ReadLine();
                // Fixed columns: part 0–14, descriptions 16–40 and 42–66, then one-character flags
                // at 68, 70 and 72.
                scItem.AssyPartNumber = cRead.Substring(0, 15).Trim();

                icounter += 1;
                // DMSController.ValidChars is applied to both 25-character description fields
                // before they are stored.
                scItem.Description1 = cDmsDA.ValidChars(cRead.Substring(16, 25));
                scItem.Description2 = cDmsDA.ValidChars(cRead.Substring(42, 25));

                // Conversion.Val reads the digit, and only 1 to 4 is kept; anything else becomes
                // 0. For example, '3' gives 3, while '7' and 'A' both give 0.
                if (!(Conversion.Val(cRead.Substring(68, 1)) > 0 & Conversion.Val(cRead.Substring(68, 1)) < 5))
                {
                    scItem.AssyPartActive = 0;
                }
                else
                {
                    scItem.AssyPartActive = Convert.ToByte(Math.Round(Conversion.Val(cRead.Substring(68, 1))));
                }

                if (!(Conversion.Val(cRead.Substring(70, 1)) > 0 & Conversion.Val(cRead.Substring(70, 1)) < 5))
                {
                    scItem.ItemType = 0;
                }
                else
                {
                    scItem.ItemType = Convert.ToInt32(Math.Round(Conversion.Val(cRead.Substring(70, 1))));
                }

                // Buy/make accepts only 1 or 2; any other character stores 0.
                if (!(Conversion.Val(cRead.Substring(72, 1)) > 0 & Conversion.Val(cRead.Substring(72, 1)) < 3))
                {
                    scItem.BuyMake = 0;
                }
                else
                {
                    scItem.BuyMake = Convert.ToByte(Math.Round(Conversion.Val(cRead.Substring(72, 1))));
                }

                // The two-character unit of measure is stored untrimmed.
                scItem.UOM = (cRead.Substring(76, 2));

                // Cost code must be one of M, B, K, N or L; any other character is stored as "x".
                if (!(cRead.Substring(98, 1) == "M" | cRead.Substring(98, 1) == "B" | cRead.Substring(98, 1) == "K" | cRead.Substring(98, 1) == "N" | cRead.Substring(98, 1) == "L"))
                {
                    scItem.CostCode = "x";
                }
                else
                {
                    scItem.CostCode = (cRead.Substring(98, 1));
                }

                // Fifteen characters from column 101, parsed with the current culture and rounded
                // to 6 decimals. Blank or non-numeric text throws.
                scItem.UnitCost = Math.Round(Convert.ToDecimal(cRead.Substring(101, 15)), 6);

                scItem.OFOKanban = (cRead.Substring(133, 8));
                Strings.Trim(scItem.AssyPartNumber);

                // The hashtable indexer returns null for a part with no vendor entry.
                scItem.Vendor = Microsoft.VisualBasic.CompilerServices.Conversions.ToString(ldHashVendor[scItem.AssyPartNumber]);
                if (scItem.Vendor != null) VendorLoads += 1;

                // Convert.ToInt32 of null is 0, so a part with no routing entry gets 0 and is not
                // counted in RoutingLoads.
                scItem.Routing = Convert.ToInt32(ldHashRouting[scItem.AssyPartNumber]);
                if (scItem.Routing > 0) RoutingLoads += 1;

                scPartCost checkCost = new scPartCost();
                var ldCost = ldHashCost[scItem.AssyPartNumber];
                // A part with no cost entry uses the single shared oEmptyCost, so its cost fields
                // keep the defaults of a new scPartCost.
                tSCost = ((ldCost != null ? (scPartCost)ldCost : oEmptyCost));
                checkCost = tSCost;

                scItem.MaterialCost = checkCost.MaterialCost;
                scItem.LaborCost = checkCost.LaborCost;
                scItem.OverHeadCost = checkCost.OverHeadCost;
                scItem.O08FBUR = checkCost.O08FBUR;
                scItem.O09PBUR = checkCost.O09PBUR;
                scItem.O10AMU = checkCost.O10AMU;
                scItem.O11VBUR = checkCost.O11VBUR;

                checkCost = new scPartCost();

                gdParts.Add(scItem);




            }
            LineReader.Close();
            flMimics.Close();
            LineReader = null;
            flMimics = null;

            // Runs only after the whole file has been read and closed. The items are handed over
            // as one ArrayList.
            TELNOVIO.AlsaRex.clsItemMaster clIDmsDA = new TELNOVIO.AlsaRex.clsItemMaster();
            //220223 no longer wrapping connections in a using, this is causing a bunch of issues with connections.
            clIDmsDA.ImportItemsData(gdParts);
            clIDmsDA = null;
        }
        /// <summary>
        /// Chooses the engineering order source in LoadMESdata: Org reads rtnEngrOrderStatus, and
        /// Act, which is the default, reads rtnEngrActRelease.
        /// </summary>
        public enum emLoadOrdEngr : int
        {
            Org = 0,
            Act = 1,
        }
    }
}
