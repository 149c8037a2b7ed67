/*
 * Loads FAS fabrication orders and history through EntityData and DatabaseConnections. It also
 * offers helpers that build a numeric material code from routing and material text, pull digits
 * out of text, filter characters, append log lines, make a spinning icon rotation and run a
 * machine status update. Open orders come from two ImportFASFAB calls, false then true, merged
 * into one list and shaped by EntityData.LoadFAB. The public update methods pass that result on to
 * UpdateOpenOrders, the history import and RemoveSpecialPaint, in that order. The helper methods
 * use none of the class fields, so they can be called in any order.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Media;
using System.Windows.Media.Animation;
using System.Windows;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using COLA_DMS;
using T2DS_FIT;

namespace Cola_DMS
{
    class DMSController
    {

        /// <summary>
        /// Shared EntityData used only by ProcessFasHistory; the other order methods create a local
        /// EntityData that hides this field.
        /// </summary>
        EntityData ed = new EntityData();
        /// <summary>
        /// One DatabaseConnections instance, reused by every order-loading method in this class.
        /// </summary>
        DatabaseConnections db = new DatabaseConnections();

        /// <summary>
        /// The folder ends with a backslash because the two file names below are appended to it by
        /// plain concatenation.
        /// </summary>
        string ldPullPath01 = @"S:\Transfer\SE0085dB\FAB\FASExport\";
        string ldImportFile2 = @"FABInternalHistory_TLT.txt";
        string ldImportFile3 = @"FabInternalComp_TLT.txt";

        //Load all open orders from FAS.
        private List<FabOpenOrder> LoadOpenOrders()
        {
            EntityData ed = new EntityData();
            Dictionary<string, string> dictNestedNotes = new Dictionary<string, string>();
            Dictionary<string, FabOpenOrder> OldTime = new Dictionary<string, FabOpenOrder>();

            // Nest notes are loaded before the order import and handed to LoadFAB together with
            // the merged order list.
            dictNestedNotes = db.LoadFASNestNotes();
            OldTime = new Dictionary<string, FabOpenOrder>();

            List<FabOpenOrder> lstReturn;
            List<FabOpenOrder> lstFileData = new List<FabOpenOrder>();

            // Orders from the false import come first and the true import is appended, so LoadFAB
            // gets both sets in one list.
            lstFileData = db.ImportFASFAB(false);
            lstFileData.AddRange(db.ImportFASFAB(true));

            lstReturn = new List<FabOpenOrder>();
            // OldTime is passed empty and both trailing flags are false.
            lstReturn = ed.LoadFAB(lstFileData, dictNestedNotes, OldTime, false, false);

            return lstReturn;
        }

        public void ProcessFasHistory()
        {

            if (true)
            {
                Dictionary<string, string> dictNestedNotes = new Dictionary<string, string>();
                Dictionary<string, FabOpenOrder> OldTime = new Dictionary<string, FabOpenOrder>();


                OldTime = new Dictionary<string, FabOpenOrder>();
                List<FabOpenOrder> lstFileData = new List<FabOpenOrder>();
                // Same two-part import as LoadOpenOrders, but no nest notes are loaded and the
                // list goes straight to ProcessHistory on the shared ed field.
                lstFileData = db.ImportFASFAB(false);
                lstFileData.AddRange(db.ImportFASFAB(true));

                ed.ProcessHistory(lstFileData);
            }
        }
        public void LocalFileUpd_LoadOpenOrders()
        {
            EntityData ed = new EntityData();
            Dictionary<string, string> dictNestedNotes = new Dictionary<string, string>();
            List<FabOpenOrder> lstFileData = new List<FabOpenOrder>();

            dictNestedNotes = db.LoadFASNestNotes();
            // lstFileData is still empty here; the import works from the history and component
            // text files in the export folder.
            ed.ImportHistory(lstFileData, dictNestedNotes, ldPullPath01 + ldImportFile2, ldPullPath01 + ldImportFile3);

        }
        public void serverFileUpd_LoadOpenOrder()
        {

            EntityData ed = new EntityData();
            List<FabOpenOrder> lstOpOrderData = new List<FabOpenOrder>();
            Dictionary<string, string> dictNestedNotes = new Dictionary<string, string>();
            List<FabOpenOrder> lstOpen = new List<FabOpenOrder>();

            // Open orders are loaded once and reused for both the update and the history import,
            // so both see the same list.
            lstOpen = LoadOpenOrders();

            //Load FAS Open Orders
            ed.UpdateOpenOrders(lstOpen);

            // An empty order list and an empty notes dictionary are passed along with the open
            // orders; RemoveSpecialPaint runs only after this import and UpdateOpenOrders finish.
            ed.ImportFASHistory(lstOpen, lstOpOrderData, dictNestedNotes, ldPullPath01 + ldImportFile2, ldPullPath01 + ldImportFile3);
            //Remove Special Paint
            ed.RemoveSpecialPaint();
        }
        public void ImportFasOpenOrders()
        {
            EntityData ed = new EntityData();

            // Same sequence as serverFileUpd_LoadOpenOrder, but without the history import.
            ed.UpdateOpenOrders(LoadOpenOrders());

            //Remove Special Paint to or from FAB
            ed.RemoveSpecialPaint();

        }
        public void UpdateShippedOrders()
        {
            EntityData ed = new EntityData();

            ed.SOU();

        }

        //Assign a 9-Digit Identifier that FAB can read to identify what type of 
        //Material is being cut.
        public int FindMaterial(string Routing, string Material)
        {

            // The result is built by adding values: a machine value picked by the first routing
            // match, then a material value from whichever of three routing groups matches first.
            string strMaterial = Material;
            int intMatlFlag = 0;
            string strRouting = Routing;
            bool bnCU = false;
            bool bnAL = false;
            bool bnSS = false;
            decimal dcThick = 0;
            string thickResult = "";


            // DEFINE WHICH MACHINE THAT EACH PART IS BEING CUT ON
            if (strRouting.Contains("11596X48")) { intMatlFlag = 268435456; } //24
            else if (strRouting.Contains("114EMK")) { intMatlFlag = 536870912; } //16
            else if (strRouting.Contains("114SKR")) { intMatlFlag = 805306368; } //18
            else if (strRouting.Contains("158FRAN")) { intMatlFlag = 1073741824; } //22
            else if (strRouting.Contains("158CBUS")) { intMatlFlag = 1342177280; } //21
            else if (strRouting.Contains("118TECH")) { intMatlFlag = 1610612736; } //20
            else if (strRouting.Contains("115PERM")) { intMatlFlag = 1879048192; } //19

            // FOR EMK AND SKR MATERIAL, INCLUDE THE ADDITIONAL VALUE AS FOLLOWS
            if (strRouting.Contains("115SHR51") | strRouting.Contains("11596X48") | strRouting.Contains("115PERM") | strRouting.Contains("111SHEAR") | strRouting.Contains("114EMK") | strRouting.Contains("114SKR"))
            {
                // Only the first gauge or sheet match is added; routing 114EMK with material 10GA
                // gives 536870912 + 17956864 = 554827776. Routings 115SHR51 and 111SHEAR set no
                // machine value above, so they get only this material value, and unmatched
                // material adds 16777216.
                if (strMaterial.Contains("7GA") | strMaterial.Contains("7 GA")) { thickResult = "7 GA"; intMatlFlag = intMatlFlag + 17891328; }
                else if (strMaterial.Contains("10GA") | strMaterial.Contains("10 GA")) { thickResult = "10 GA"; intMatlFlag = intMatlFlag + 17956864; }
                else if (strMaterial.Contains("12GA") | strMaterial.Contains("12 GA")) { thickResult = "12 GA"; intMatlFlag = intMatlFlag + 18022400; }
                else if (strMaterial.Contains("14GA") | strMaterial.Contains("14 GA")) { thickResult = "14 GA"; intMatlFlag = intMatlFlag + 18087936; }
                else if (strMaterial.Contains("16GA") | strMaterial.Contains("16 GA")) { thickResult = "16 GA"; intMatlFlag = intMatlFlag + 18153472; }
                else if ((strMaterial.Contains(".125AL") | strMaterial.Contains(".125 AL"))) { thickResult = "0.125 ALUMINUM"; intMatlFlag = intMatlFlag + 21057536; }
                else if ((strMaterial.Contains(".125GLASTIC") | strMaterial.Contains(".125 GLASTIC"))) { thickResult = "0.125 GLASTIC"; intMatlFlag = intMatlFlag + 67178496; }
                else if ((strMaterial.Contains(".25GLASTIC") | strMaterial.Contains(".25 GLASTIC"))) { thickResult = "0.25 GLASTIC"; intMatlFlag = intMatlFlag + 67182592; }
                else if ((strMaterial.Contains(".06LEXAN") | strMaterial.Contains(".06 LEXAN"))) { thickResult = "0.06 LEXAN"; intMatlFlag = intMatlFlag + 83955712; }
                else { thickResult = "Unknown"; intMatlFlag = intMatlFlag + 16777216; }

                //Brown paper - SE0254DB - FAB - 11596x48 - SEE CUTDEV COLUMN DESCRIPTION.
                if (intMatlFlag > 0 & strRouting.Contains(Conversions.ToString(1029011)))
                {
                    // Reached only when the routing contains the digits 1029011; the first
                    // matching part number adds 1 to 4.
                    if (strMaterial.Contains("30795-514")) { intMatlFlag += 1; }
                    else if (strMaterial.Contains("30795-657")) { intMatlFlag += 2; }
                    else if (strMaterial.Contains("30795-516")) { intMatlFlag += 3; }
                    else if (strMaterial.Contains("30795-610")) { intMatlFlag += 4; }
                }
            }

            //FLUSH CUTTING MACHINE SCRIPTING FOLLOWS
            else if (strRouting.Contains("158FRAN") | strRouting.Contains("158CBUS"))
            {

                //Check material type and set flag accordingly
                if (strMaterial.Contains("CU")) { bnCU = true; }
                // Each flag is set on its own, so a material can raise more than one; the CU check
                // below decides which counts.
                if (strMaterial.Contains("AL")) { bnAL = true; }
                if (strMaterial.Contains("TIN")) { bnSS = true; } //TIN REPRESENTS STAINLESS STEEL


                //CHECK THICKNESS AND ASSIGN CONTBIT FLAG
                if (strMaterial.Contains("X .875"))
                {
                    // Thickness comes from the first X pattern found; when none matches, dcThick
                    // stays 0 and no thickness value is added below.
                    dcThick = 0.875m;
                }
                else if (strMaterial.Contains("X 1.25"))
                {
                    dcThick = 1.25m;
                }
                else if (strMaterial.Contains("X 1.50"))
                {
                    dcThick = 1.5m;
                }
                else if (strMaterial.Contains("X 1.75"))
                {
                    dcThick = 1.75m;
                }
                else if (strMaterial.Contains("X 2.00"))
                {
                    dcThick = 2m;
                }
                else if (strMaterial.Contains("X 2.50"))
                {
                    dcThick = 2.5m;
                }
                else if (strMaterial.Contains("X 3.00"))
                {
                    dcThick = 3m;
                }
                else if (strMaterial.Contains("X 3.25"))
                {
                    dcThick = 3.25m;
                }
                else if (strMaterial.Contains("X 3.38"))
                {
                    dcThick = 3.38m;
                }
                else if (strMaterial.Contains("X 3.50"))
                {
                    dcThick = 3.5m;
                }
                else if (strMaterial.Contains("X 4.00"))
                {
                    dcThick = 4m;
                }
                else if (strMaterial.Contains("X 4.50"))
                {
                    dcThick = 4.5m;
                }
                else if (strMaterial.Contains("X 5.00"))
                {
                    dcThick = 5m;
                }
                else if (strMaterial.Contains("X 5.50"))
                {
                    dcThick = 5.5m;
                }
                else if (strMaterial.Contains("X 6.00"))
                {
                    dcThick = 6m;
                }
                else if (strMaterial.Contains("X 6.50"))
                {
                    dcThick = 6.5m;
                }
                else if (strMaterial.Contains("X 7.00"))
                {
                    dcThick = 7m;
                }
                else if (strMaterial.Contains("X 8.00"))
                {
                    dcThick = 8m;
                }


                // Assigned rather than added, so the result in this branch does not depend on
                // which of the two routings matched.
                intMatlFlag = 33554432; //PSI 1
                // Copper at X 2.00 gives 33554432 + 81936 = 33636368; aluminium at X 1.50 gives
                // 33554432 + 73744 + 16777216 + 16 = 50405408.
                if (dcThick == 0.875m) { intMatlFlag += 65552; }
                else if (dcThick == 1.25m) { intMatlFlag += 69648; }
                else if (dcThick == 1.5m) { intMatlFlag += 73744; }
                else if (dcThick == 1.75m) { intMatlFlag += 77840; }
                else if (dcThick == 2m) { intMatlFlag += 81936; }
                else if (dcThick == 2.5m) { intMatlFlag += 86032; }
                else if (dcThick == 3m) { intMatlFlag += 90128; }
                else if (dcThick == 3.25m) { intMatlFlag += 94224; }
                else if (dcThick == 3.38m) { intMatlFlag += 98320; }
                else if (dcThick == 3.5m) { intMatlFlag += 102416; }
                else if (dcThick == 4m) { intMatlFlag += 131088; }
                else if (dcThick == 4.5m) { intMatlFlag += 135184; }
                else if (dcThick == 5m) { intMatlFlag += 139280; }
                else if (dcThick == 5.5m) { intMatlFlag += 143376; }
                else if (dcThick == 6m) { intMatlFlag += 147472; }
                else if (dcThick == 6.5m) { intMatlFlag += 151568; }
                else if (dcThick == 7m) { intMatlFlag += 155664; }
                else if (dcThick == 8m) { intMatlFlag += 159760; }

                // Copper takes precedence: when CU appears, the AL and TIN additions are skipped,
                // and AL is checked before TIN, so at most one of them adds.
                if (!bnCU)
                {
                    if (bnAL) { intMatlFlag += 16777216; intMatlFlag += 16; } //AL
                    else if (bnSS) { intMatlFlag += 16; } //STAINLESS STEEL
                }
            }

            else if (strRouting.Contains("118TECH"))
            {
                thickResult = "14 GA";
                // Assigned rather than added, so every 118TECH routing that gets here starts from
                // the same value, whatever the material text, before the optional part-number
                // increment.
                intMatlFlag = 18087936;

                //Brown paper - SE0254DB - FAB - 11596x48 - SEE CUTDEV COLUMN DESCRIPTION.
                if (intMatlFlag > 0 & strRouting.Contains(Conversions.ToString(1029011)))
                {
                    if (strMaterial.Contains("30795-514")) { intMatlFlag += 1; }
                    else if (strMaterial.Contains("30795-657")) { intMatlFlag += 2; }
                    else if (strMaterial.Contains("30795-516")) { intMatlFlag += 3; }
                    else if (strMaterial.Contains("30795-610")) { intMatlFlag += 4; }
                }
            }

            // A routing that matches none of the three groups returns 0.
            return intMatlFlag;

        }

        //Returns number from a string using the digits within the string
        public decimal FilterDigits(string FilData, string PartNumber)
        {

            decimal returnNbr;
            string finalStr = "";

            // iDiv moves the decimal point so that at most nine digits stay in the integer part.
            int iDiv = 1;
            short i = 0;

            char[] temparray = FilData.ToCharArray();
            foreach (char gcChr in temparray)
            {
                // Only digits 0 to 9 are kept, in order; every other character, including a minus
                // sign or decimal point, is dropped.
                if ((48 <= Strings.Asc(gcChr) & Strings.Asc(gcChr) <= 57))
                {
                    i += 1;
                    // From the tenth digit on, each extra digit multiplies the divisor by ten:
                    // AB12-3456789012 gives twelve digits, iDiv ends at 1000, and the result is
                    // 123456789.012.
                    if (i > 9)
                    {
                        iDiv = iDiv * 10;
                    }
                    finalStr += Conversions.ToString(gcChr);
                }
            }
            // Text with no digits returns 0 without trying to convert an empty string.
            returnNbr = (finalStr.Length > 0) ? Conversions.ToDecimal(finalStr) / iDiv : 0;

            return returnNbr;
        }

        //Ensure that there was no parsing error before returning the value.
        public string ValidChars(string strData)
        {
            string returnStr = "";
            try
            {

                // Null input throws here and is caught below, returning Parse Error; empty or
                // whitespace-only input returns a single space.
                if (strData.Trim().Length > 0)
                {
                    char[] temparray = strData.ToCharArray();
                    foreach (char ccChr in temparray)
                    {
                        // Kept by character code: space through percent, parentheses, plus through
                        // slash, digits, colon and semicolon, at sign, capitals, square brackets
                        // and backslash, underscore and backtick, lowercase, braces and vertical
                        // bar. Ampersand, apostrophe, asterisk, less-than through question mark,
                        // caret, tilde, control characters and codes above 125 are dropped, so
                        // O'Neil & Co* becomes ONeil  Co.
                        if ((32 <= Strings.Asc(ccChr) & Strings.Asc(ccChr) <= 37))
                        {
                            returnStr += Conversions.ToString(ccChr);
                        }
                        else if ((40 <= Strings.Asc(ccChr) & Strings.Asc(ccChr) <= 41))
                        {
                            returnStr += Conversions.ToString(ccChr);
                        }
                        else if ((43 <= Strings.Asc(ccChr) & Strings.Asc(ccChr) <= 47))
                        {
                            returnStr += Conversions.ToString(ccChr);
                        }
                        else if ((48 <= Strings.Asc(ccChr) & Strings.Asc(ccChr) <= 57))
                        {
                            returnStr += Conversions.ToString(ccChr);
                        }
                        else if ((58 <= Strings.Asc(ccChr) & Strings.Asc(ccChr) <= 59))
                        {
                            returnStr += Conversions.ToString(ccChr);
                        }
                        else if ((64 <= Strings.Asc(ccChr) & Strings.Asc(ccChr) <= 64))
                        {
                            returnStr += Conversions.ToString(ccChr);
                        }
                        else if ((65 <= Strings.Asc(ccChr) & Strings.Asc(ccChr) <= 90))
                        {
                            returnStr += Conversions.ToString(ccChr);
                        }
                        else if ((91 <= Strings.Asc(ccChr) & Strings.Asc(ccChr) <= 93))
                        {
                            returnStr += Conversions.ToString(ccChr);
                        }
                        else if ((95 <= Strings.Asc(ccChr) & Strings.Asc(ccChr) <= 96))
                        {
                            returnStr += Conversions.ToString(ccChr);
                        }
                        else if ((97 <= Strings.Asc(ccChr) & Strings.Asc(ccChr) <= 122))
                        {
                            returnStr += Conversions.ToString(ccChr);
                        }
                        else if ((123 <= Strings.Asc(ccChr) & Strings.Asc(ccChr) <= 125))
                        {
                            returnStr += Conversions.ToString(ccChr);
                        }
                    }

                }
                else
                {
                    returnStr = " ";
                }
            }
            catch (Exception ex)
            {
                // SetProjectError records the exception for the Visual Basic Err object and
                // ClearProjectError resets it, so no error state is left once the fallback value
                // is set.
                ProjectData.SetProjectError(ex);
                returnStr = "Parse Error";

                ProjectData.ClearProjectError();
            }
            return returnStr;
        }

        //Log the intervals or errors that the program experiences.
        public void LogResults(string ProgramTimeError)
        {
            // The file is created first if absent, and the created stream is closed at once so the
            // writer below can open it.
            if (!File.Exists(@"C:\Users\dmsuser\DMS_Log.txt"))
            {
                //Create a file to write to.
                File.CreateText(@"C:\Users\dmsuser\DMS_Log.txt").Close();
            }

            // Opening with the append flag adds each line to the end of the file, so earlier lines
            // are kept.
            StreamWriter sw = new StreamWriter(@"C:\Users\dmsuser\DMS_Log.txt", true);

            // Each call writes one line, and the writer is closed straight after so the file is
            // free for the next call.
            sw.WriteLine(ProgramTimeError);

            sw.Close();
        }

        //Animate the Update Icon on the front-end.
        public RotateTransform AnimateIcon(int RoTo, int RoFro)
        {

            DoubleAnimation rAnimate = new DoubleAnimation();

            RotateTransform rt = new RotateTransform();


            // RoTo becomes the start angle and RoFro the end angle; each three-second cycle jumps
            // back to the start and repeats forever.
            rAnimate.From = RoTo;
            rAnimate.To = RoFro;
            rAnimate.RepeatBehavior = RepeatBehavior.Forever;
            rAnimate.Duration = new Duration(TimeSpan.FromSeconds(3));

            // The animation is started on the transform before it is returned, so it is already
            // running when the caller attaches it, for example as an element's RenderTransform.
            rt.BeginAnimation(RotateTransform.AngleProperty, rAnimate);


            return rt;
        }

        //Second part of Machine Status Update
        public void MS2()
        {
            // Both feeds go through fasFU before either is loaded by LoadMESdata, and SWBD comes
            // before LVDO in each step; all four calls are static.
            EntityData.fasFU("SWBD");
            EntityData.fasFU("LVDO");

            EntityData.LoadMESdata("SWBD", EntityData.emLoadOrdEngr.Act);
            EntityData.LoadMESdata("LVDO", EntityData.emLoadOrdEngr.Act);

        }
    }
}
