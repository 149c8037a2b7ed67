using System;
using System.Collections.Generic;
using System.Data.Sql;
using System.IO;
using System.Web;
using System.Windows.Forms;
using System.Diagnostics;

namespace LORLALIN
{
    /// <summary>
    /// Works out per-section wire terminations for one order line from its Wirelabels.dat file. The
    /// rate given per section turns those terminations into hours.
    /// </summary>
    public class ecBradyHrCal
    {
        // Admin ............................................................
        // globals ..........................................................
        private string _Q2CFO;
        private string _Q2CLine;
        private string _Q2CSL;
        private string _Q2CSS;
        private decimal _OpsPerHr;
        private List<scSecTerms> _SectLaborContent;

        public ecBradyHrCal(){
            _Q2CFO = "";
            _Q2CLine = "";
            _Q2CSL = "";
            _Q2CSS = "";
            _OpsPerHr = 0;
            _SectLaborContent = new List<scSecTerms>();
        }

        /// <summary>
        /// OpsPerHr is copied into every section created during a calculation, as that section's
        /// terminations per hour.
        /// </summary>
        public ecBradyHrCal(string Q2CFO, string Q2CLine, string Q2CSL, string Q2CSS, decimal OpsPerHr){
            _Q2CFO = Q2CFO;
            _Q2CLine = Q2CLine;
            _Q2CSL = Q2CSL;
            _Q2CSS = Q2CSS;
            _OpsPerHr = OpsPerHr;
            _SectLaborContent = new List<scSecTerms>();
        }

        public string Q2CFO { get { return _Q2CFO; } set { _Q2CFO = value; } }
        public string Q2CLine { get { return _Q2CLine; } set { _Q2CLine = value; } }
        public string Q2CSL { get { return _Q2CSL; } set { _Q2CSL = value; } }
        public string Q2CSS { get { return _Q2CSS; } set { _Q2CSS = value; } }
        public decimal OpsPerHr { get { return _OpsPerHr; } set { _OpsPerHr = value; } }
        public List<scSecTerms> SectLaborContent { get { return _SectLaborContent; } set { _SectLaborContent = value; } }


        /// <summary>
        /// Returns null when no wire-label file exists even after fetching one. Otherwise it
        /// returns a list where the section numbered n sits at index n-1. The list is empty when no
        /// record qualifies.
        /// </summary>
        public List<scSecTerms> CalculateBradyData(bool RunSilent = false, bool LogData = true){
        // -- Application Details:
        // -- This application reads the filename Wirelabels.dat from a file path that includes
        // -- the component'sFrame Order Number and a sub directory using the item code for the component.
        // -- For example the component with FO = 00400000 and Item Code 13-D0T-RCU exists in the
        // -- file path, C:\FO\00400000\13-D0T-RCU."
        // --
        // -- The calculation is only done for panel tricycles.  Instead of looking first
        // -- at the panel ID an exhaustive scan of the data file Wirelabels.DAT will be
        // -- done. This will require add'l code but based on our sample data files
        // -- provide a more foolproof calculation.

            string ldSec;
            string ldAction = "QQQQ";
            string strFO = _Q2CFO.Trim();
            string strItem = _Q2CLine.Trim();
            string ldPageNo = "00 -";
            string ldFile;
            string strDetail;
            decimal dOpsPerHour = _OpsPerHr;
            List<scSecTerms> lstSections = new List<scSecTerms>();
            ecLogResults objLog = null;
            DialogResult Response;

            // -- Create a log file
            if (LogData) {
                // With LogData set, this log object is used only for the file-not-found message.
                objLog = new ecLogResults(@"\\fileserver.example\shared\transfer\Jane Doe\Brady Hour Calculator\Logfiles\WireLabelDat.log", false);
            }

            // -- check for existing file for the FO with the specified item number
            ldFile = @"c:\fo\" + strFO + @"\" + strItem + @"\Wirelabels.dat";
            strDetail = @"c:\fo\" + strFO + @"\" + strItem + @"\Copy_of_Wirelabels.dat";
            
            ldFile = ldFile.ToUpper();
            strDetail = strDetail.ToUpper();
            
            // Lookup order: the main file name, then the copy name, then a fetch from the document
            // tool, then both names are checked again.
            if (!File.Exists(ldFile)) {
                if (!File.Exists(strDetail)) {
                    
                    // No existing file of wire labels was found get one.
                    // ** CALL GET TEMPLATE/UNPACK FILE from ODM **
                    // -- check for ODM file one more time
                        
                    GetTemplate(strFO, strItem);
                    
                    if (!File.Exists(ldFile)) {
                        // -- try second file name
                        if (!File.Exists(strDetail)) {
                            if (!RunSilent){
                                strDetail = @"File not Found - " + ldFile;
                                Response = MessageBox.Show(strDetail, "Error", 
                                                         MessageBoxButtons.OK, MessageBoxIcon.Error);
                            }
                            
                            if (LogData) {
                                objLog.LogData("File not Found - " + ldFile);
                            }

                            return null;
                        } else {
		                        ldFile = strDetail;
		                    }
                    }
                } else {
                    ldFile = strDetail;
                }
            }

            // -- open wirelabels
            using (StreamReader readFile = File.OpenText(ldFile)) {
                // strDetail is reused as the line buffer from here on, so its earlier path value
                // is no longer needed.
                while ((strDetail = readFile.ReadLine()) != null) {
            // -- extract out first 2 characters
                
                    if (strDetail.Length >= 2) {
                        ldSec = strDetail.Substring(0, 2);
                        
                    // ******************************************************************
                    // -- at this point add'l data points can be collected that could
                    // -- be used to assist in calcualting the optimial terminations/hour.
                    // -- This is needed because 5 sections might be 1 skeleton with
                    // -- four smartpacs or 2 skeletons with all white wire or some
                    // -- combination of the above two configurations.
                    // ******************************************************************
                    
                        if (ldSec == "01") {   // first record in file identifies the panels
                            if (strDetail.Length >= 4) {
                                // An 01 record sets the page marker from columns 3 to 6. Later 10
                                // records are counted only while that marker is one of the
                                // accepted pages.
                                ldPageNo = strDetail.Substring(3, 4);
                            } else {
                                ldPageNo = "";
                            }
                            
                        }
                        else {
                            // "00 -" is the starting marker, so 10 records seen before any 01
                            // record are also counted.
                            if ((ldPageNo == "21 -") || (ldPageNo == "22 -") || (ldPageNo == "23 -") || (ldPageNo == "24 -") || (ldPageNo == "00 -")) {
                            // -- Capture Calculated Intermediate Values:
                            // -- panels/hr      (total panes, total sections with panels)
                            // -- structures/hr  (total sections with structure)
                            // -- tricycles/hr   (subset of a maximum panel segment)
                                
                                if (ldSec == "10") {
                                    if (strDetail.Length >= 17) {
                                        // Lines that contain the FO number or a "Bay:" label are
                                        // skipped, so header-style 10 records add no terminations.
                                        if (!strDetail.Contains(strFO)) {
                                            if (!strDetail.Contains("Bay:")) {
                                                // ldAction is passed by reference, so the
                                                // from-device read from an AC line is still set when
                                                // the following BC line is processed.
                                                PanelTerminationType(strDetail, lstSections, dOpsPerHour, ref ldAction);
                                            }
                                        }
                                    }
                                }  // -- end if-- 10 record
                            }  // -- end if -- /21 - record
                        }
                    } 
                }  // --end while
            } // -- end using
            
            return lstSections;

        }
        
        // Private Functions ....................................................
        private bool PanelTerminationType(string ldInput, List<scSecTerms> ldSections, decimal ldTermPerHr, ref string ldFromDevice) {
            // -- find sctn;
            // -- find srch string add, check for d, check for bridge;
            // -- scroll down x lines until find next add. check for articulate on pairs.
            // -- flag terminations on on panel, gen panel to gen panel, and retrun wire to gen panel
            string ldFromBay = "0000";
            string ldToBay = "0000";
            string ldFO = _Q2CFO.Trim();
            string ldItem = _Q2CLine.Trim();
            string ldHasAdd;
            string ldToDevice = "QQQQ";
            int ldFromSectNo = -1;
            int ldToSectNo = -1;
            int ldDevType = 0;

            // -- ********** HELPFUL *****************************
            // -- always start at the left edge and seach right, 7 characters at a time
            // -- during every pass.
            // -- ************************************************
            
            ldFromBay = ldInput.Substring(3, 6);        // from where
            // The section number is the leading digits of columns 3 to 8. For example "12A004"
            // gives 12; a value starting with a non-digit gives 0.
            ldFromSectNo = ExtractStartingDigits(ldFromBay);
            ldHasAdd = ldInput.Substring(14, 2);      // is there an add            

            if (ldHasAdd == "AC") {
                if (ldInput.Length >= 18) {
                    // look for 2-digit secondary section num
                    if (ldInput.Substring(17, 1).Contains("[")) {
                        // The device name runs from just after "]" up to the first "-". If there
                        // is no "-", it runs to the end of the line.
                        ldDevType = ldInput.IndexOf("-");
                        if (ldDevType > 0) {
                            ldFromDevice = ldInput.Substring(ldInput.IndexOf("]") + 1, ldDevType - ldInput.IndexOf("]") - 1);
                            // -- add section if not already there
                            if (ldSections.Count < ldFromSectNo) AddSections(ldSections, ldFromSectNo, ldTermPerHr);
                        }
                        else  // no pair specified
                        {
                            ldFromDevice = ldInput.Substring(ldInput.IndexOf("]") + 1, ldInput.Length - (ldInput.IndexOf("]") + 1));
                        }
                    }
                    else { // no second section number
                        
                        // find generic panel used, BIG,RIM,Small
                        ldDevType = ldInput.IndexOf("-");
                        if (ldDevType > 0) {
                            // -- see if panel type is specified
                            ldFromDevice = ldInput.Substring(17, ldDevType - 17);
                            // -- add section if not already there
                            if (ldSections.Count < ldFromSectNo) AddSections(ldSections, ldFromSectNo, ldTermPerHr);
                        }
                        else {
                            // -- panel type not specified but pan specified
                            ldFromDevice = ldInput.Substring(17, ldInput.Length - 17);
                            // -- add section if not already there
                            if (ldSections.Count < ldFromSectNo) AddSections(ldSections, ldFromSectNo, ldTermPerHr);
                        }

                    }
                }

            }
            else {  // assume there is a bridge on this

                if (ldHasAdd == "BC") {    //--- there is a bridge on this
                    if (ldInput.Length >= 18) {


                        // look for 2-digit secondary section num
                        if (ldInput.Substring(17, 1).Contains("[")) {
                            string ldBayStr;
                            // The text between "[" and "]" is the to-bay. Its leading digits give
                            // the to-section.
                            ldBayStr = ldInput.Substring(ldInput.IndexOf("[") + 1, ldInput.IndexOf("]") - ldInput.IndexOf("[") - 1);
                            ldToBay = ldBayStr;
                            if (ldBayStr.Length > 0) ldToSectNo = ExtractStartingDigits(ldBayStr);
                            if (ldToSectNo == 0){
                                Console.WriteLine("STOP!");
                            }

                            ldDevType = ldInput.IndexOf("-");
                            if (ldDevType > 0) {
                                // -- see if panel type is specified
                                ldToDevice = ldInput.Substring(ldInput.IndexOf("]") + 1, ldDevType - (ldInput.IndexOf("]") + 1));
                                if (ldSections.Count < ldToSectNo) AddSections(ldSections, ldToSectNo, ldTermPerHr);

                            }
                            else  // Not specified and pan characters
                            {
                                // -- panel type not specified and pan specified
                                ldToDevice = ldInput.Substring(ldInput.IndexOf("]") + 1, ldInput.Length - (ldInput.IndexOf("]") + 1));
                            }



                        } else {  // no second section specified


                            // from section number is specified

                            // extract to bay
                            ldToBay = ldInput.Substring(3, 6);        // from where
                            ldToSectNo = ExtractStartingDigits(ldToBay);
                            if (ldToSectNo == 0){
                                Console.WriteLine("STOP!");
                            }


                            ldDevType = ldInput.IndexOf("-");
                            if (ldDevType > 0) {
                                // -- see if panel type is specified
                                ldToDevice = ldInput.Substring(17, ldDevType - 17);
                                // -- add section if not already there
                                if (ldSections.Count < ldToSectNo) AddSections(ldSections, ldToSectNo, ldTermPerHr);
                            }
                            else {
                                // -- panel type not specified but pan specified
                                ldToDevice = ldInput.Substring(17, ldInput.Length - 17);
                                // -- add section if not already there
                                if (ldSections.Count < ldToSectNo) AddSections(ldSections, ldToSectNo, ldTermPerHr);
                            }

                        }
                    }

                    // Counting needs at least one section and positive from and to section
                    // numbers. Lines that fail this are written to the console instead.
                    if ((ldSections.Count > 0) && (ldFromSectNo > 0) &&  (ldToSectNo > 0)) {
                        // -- compare from/to -- requires being to the left of what
                        // is to be checked -- very important to remember this going
                        // forward with any format change in the data
                        AddSections(ldSections, Math.Max(ldFromSectNo, ldToSectNo), ldTermPerHr);
                        IncrementWireCounts(ldSections, ldFromSectNo, ldFromBay, ldFromDevice, ldToSectNo, ldToBay, ldToDevice);
                    }else{
                        Console.WriteLine(ldInput);
                    }



                }
            }

            return false;
        }
        
        /// <summary>
        /// Example: "03B100" gives 3 and "A1" gives 0. A value with no leading digits always gives
        /// 0.
        /// </summary>
        private int ExtractStartingDigits(string terms){
            int rtnNum = 0;
            string StartDigits = "";

            char[] cOut = terms.ToCharArray();
            foreach(char c in cOut) {
                if (c >= '0' && c <= '9') {
                    StartDigits = StartDigits + c;
                } else {
                  break;
                }
            }
            
            if (StartDigits.Length > 0) {
                rtnNum = Convert.ToInt32(StartDigits);
            }

            return rtnNum;
        }

        /// <summary>
        /// Jumpers add 2 terminations to the from-section, counted as panel if the from-device is
        /// on a panel and as structure otherwise. Jumpers marked Z3&amp;Z5 or Z3&amp;Z4 add
        /// nothing. Each other wire adds 1 termination at each end, classed as panel or structure
        /// as described below.
        /// </summary>
        private void IncrementWireCounts(List<scSecTerms> ldSections, int ldFromSectNo, string ldFromBay,string ldFromDevice,
                                         int ldToSectNo, string ldToBay, string ldToDevice){

            if (ldToDevice.Contains("JUMP")){
                if (!ldToDevice.Contains("Z3&Z5") && !ldToDevice.Contains("Z3&Z4")) {
                    if (OnPan(ldFromDevice)) { // panel to panel
                        ldSections[ldFromSectNo - 1].IncrementPanelTerminations(2 );
                    } else { // structure to structure
                        ldSections[ldFromSectNo - 1].IncrementStructureTerminations(2);
                    }
                }
            }else{
                // -- within a section check to see whether to add to panel or structure
                if (!SectToSect(ldFromSectNo, ldToSectNo) && !BayToBay(ldFromBay, ldToBay) && OnPan(ldFromDevice) && OnPan(ldToDevice)
                    && !(PanToPan(ldFromDevice, ldToDevice) &&
                         !(ldFromDevice.Contains("RIM") && ldToDevice.Contains("SB")) &&
                         !(ldToDevice.Contains("RIM") && ldFromDevice.Contains("SB")))) {
                    ldSections[ldFromSectNo - 1].IncrementPanelTerminations(1);
                    ldSections[ldToSectNo - 1].IncrementPanelTerminations(1);
                }
                else {
                    // -- Incr structure when neither end is a panel
                    if      (!OnPan(ldFromDevice) && !OnPan(ldToDevice)) {
                        ldSections[ldFromSectNo - 1].IncrementStructureTerminations(1);
                        ldSections[ldToSectNo - 1].IncrementStructureTerminations(1);
                    }
                    else {
                // compare only from/to sections to see if they are the same -- if not increment for direction
                        if (OnPan(ldFromDevice) && (ldFromSectNo <= ldToSectNo || !OnPan(ldToDevice))) {
                            ldSections[ldFromSectNo - 1].IncrementPanelTerminations(1);
                            ldSections[ldToSectNo - 1].IncrementStructureTerminations(1);
                        }
                        else { 
                            if (OnPan(ldToDevice)) {
                                ldSections[ldFromSectNo - 1].IncrementStructureTerminations(1);
                                ldSections[ldToSectNo - 1].IncrementPanelTerminations(1);
                            }
                        }
                    }
                }
            }
        }
    
       /// <summary>
       /// Returns true when the sections differ.
       /// </summary>
       private bool SectToSect(int ldFromSectNo, int ldToSectNo){
            return (ldFromSectNo != ldToSectNo);
        }

        /// <summary>
        /// Returns true when the bays differ.
        /// </summary>
        private bool BayToBay(string ldFromBay, string ldToBay){
            return (ldFromBay != ldToBay);
        }

        /// <summary>
        /// True when both devices are on a panel and their first letters differ, ignoring case. For
        /// example "X1" and "R2" give true. An empty device name throws here.
        /// </summary>
        private bool PanToPan(string ldFromDevice, string ldToDevice){
            if ((ldFromDevice.Substring(0, 1).ToUpper() != ldToDevice.Substring(0, 1).ToUpper()) && (OnPan(ldFromDevice) && OnPan(ldToDevice))) return true;
            return false;
        }
        
        private bool OnPan(string ldDevName){
            // The TA prefix is excluded even though T is included: "T5" counts as panel, "TA5"
            // does not.
            if ((ldDevName.StartsWith("X", StringComparison.OrdinalIgnoreCase) 
                    || ldDevName.StartsWith("R", StringComparison.OrdinalIgnoreCase)  
                    || ldDevName.StartsWith("L", StringComparison.OrdinalIgnoreCase)
                    || ldDevName.StartsWith("T", StringComparison.OrdinalIgnoreCase)
                    || ldDevName.StartsWith("BP", StringComparison.OrdinalIgnoreCase)
                    || ldDevName.StartsWith("JT", StringComparison.OrdinalIgnoreCase)
                    || ldDevName.StartsWith("SB", StringComparison.OrdinalIgnoreCase))
                    && !ldDevName.StartsWith("TA", StringComparison.OrdinalIgnoreCase)) return true;
            return false;
        }

        /// <summary>
        /// Appends sections numbered Count+1 up to ldSectionId, each with the given rate. It never
        /// duplicates a section, and a number no greater than Count adds nothing.
        /// </summary>
        private void AddSections(List<scSecTerms> ldSections, int ldSectionId, decimal ldTermPerHr){
            // -- should get here only on the first time the loop has been called
            // -- so no duplicates entries should be added
            for (int i = ldSections.Count + 1; i <= ldSectionId; i++){
                ldSections.Add(new scSecTerms { SectionId = i, TerminationsPerHour = ldTermPerHr });
            }
        }

        /// <summary>
        /// Uses the first of the two tool locations that exists. The command file path is passed as
        /// the tool's only argument.
        /// </summary>
        private void getODMAccess(string strFilename) {
	        string strExeFile = string.Empty;
	        if(File.Exists(@"C:\CAD_APPS\SE\NA_Custom\AutoCAD\2012\Applications\ODMAutomationAccess\ODMAutomationAccess.exe")){
	                strExeFile = @"C:\CAD_APPS\SE\NA_Custom\AutoCAD\2012\Applications\ODMAutomationAccess\ODMAutomationAccess.exe"; 
	            } else {
                    if (File.Exists(@"C:\Program Files\EIS Automation\Document Management\ODMAutomationAccess\ODMAutomationAccess.exe")) {
	                    strExeFile = @"C:\Program Files\EIS Automation\Document Management\ODMAutomationAccess\ODMAutomationAccess.exe";
                    }
                }
	          if (strExeFile != string.Empty) ShellAndWait(strExeFile, strFilename);
            
        }

       private void ShellAndWait(string myFileName, string myArguments)
       {
           ProcessStartInfo startInfo = new ProcessStartInfo();
           startInfo.FileName = myFileName;
           startInfo.Arguments = myArguments;
           Process myProc = Process.Start(startInfo);
           // Blocks the calling thread, and so the form, until the tool exits. That way the
           // fetched file is in place before it is checked again.
           myProc.WaitForExit();  // wait for exit until we move on.

       }
     
        /// <summary>
        /// Writes a comma-separated request file and runs the document tool on it. If
        /// Wirelabels.dat is still missing afterwards, it repeats the request against the ARCHIVE
        /// source.
        /// </summary>
        private void GetTemplate(string ldstrFO, string ldstrItem){
            
            bool boolResult = false;
            string strQ2CCommand = null;
            string strfiletocreate = null;
            string strfilename = null;
            string strdatetime = null;
            string strwaitstring = @"C:\Temp\ODMAccess\";
            string strODMApp = "";
            string strFOOriginal = "";
            string strFilechange = "WIRELABELS.DAT";
            string strSource = "";
            string strdestination = "";
            string strvalidate = "";
            string strlocatetxt = "";
            string strALLAttributes = "";
            strQ2CCommand = "";
            strdatetime = "";
            boolResult = false;
            strFOOriginal = "Wirelabels";
            strODMApp = "COLUMBIA-085";
            strSource = "C:\\FO\\" + ldstrFO + @"\" + ldstrItem;
            strdestination = "FALSE";
            strvalidate = "TRUE";
            strlocatetxt = "TRUE";
            strALLAttributes = "FO";

            DateTime myDateString = DateTime.Now;
            string.Format("{0:dd-MM-yyyy}", myDateString); 
            // The timestamp goes down to the second, so each request normally gets its own file
            // name. If two requests fall in the same second, the line is appended to the same
            // file.
            strdatetime = String.Format("{0:dd-MM-yyyy}", DateTime.Now) + "_" + string.Format("{0:HH-mm-ss}", DateTime.Now);
            
            // The field order here is the order in which the document tool reads its request.
            strQ2CCommand = @"FO," + ldstrFO + "," + ldstrItem + "," + strODMApp + "," + strFilechange + 
                          "," + strSource + "," + strdestination + "," + strvalidate + "," + strlocatetxt + "," + 
                            strALLAttributes;
            strfilename = strwaitstring + strFOOriginal + "-" + strdatetime;
            strfiletocreate = strwaitstring + strFOOriginal + "-" + strdatetime + ".txt";

            // Test for GO/NO GO
            if (boolResult ==false && strQ2CCommand != "") {

               if (!Directory.Exists(@"C:\Temp\ODMAccess")) {
               Directory.CreateDirectory(@"C:\Temp\ODMAccess");
               }
               if (!System.IO.File.Exists(strfiletocreate)) {
                   File.Create(strfiletocreate).Close();
               }
            // Add text into the file if the command line isn't blank
                try
                {
                    TextWriter tw = new StreamWriter(strfiletocreate, true);
                    tw.WriteLine(strQ2CCommand);
                    tw.Close();
                }
                catch (IOException e)
                {
                    Console.WriteLine(e.Message);
                }

            getODMAccess(strfiletocreate);

            // The ARCHIVE request is made only when the first request did not produce the file.
            if(!File.Exists(strSource + @"\" + strFilechange)){
                strODMApp = "ARCHIVE";
                string.Format("{0:dd-MM-yyyy}", myDateString); 
                strdatetime = String.Format("{0:dd-MM-yyyy}", DateTime.Now) + "_" + string.Format("{0:HH-mm-ss}", DateTime.Now);
                
                strQ2CCommand = @"FO," + ldstrFO + "," + ldstrItem + "," + strODMApp + "," + strFilechange + 
                          "," + strSource + "," + strdestination + "," + strvalidate + "," + strlocatetxt + "," + 
                            strALLAttributes;
                strfilename = strwaitstring + strFOOriginal + "-" + strdatetime;
                strfiletocreate = strwaitstring + strFOOriginal + "-" + strdatetime + ".txt";

               // Test for GO/NO GO
                if (boolResult ==false && strQ2CCommand != "") {

                   if (!Directory.Exists(@"C:\Temp\ODMAccess")) {
                   Directory.CreateDirectory(@"C:\Temp\ODMAccess");
                   }
                   if (!System.IO.File.Exists(strfiletocreate)) {
                       File.Create(strfiletocreate).Close();
                   }
                // Add text into the file if the command line isn't blank
                    try
                    {
                        TextWriter tw = new StreamWriter(strfiletocreate, true);
                        tw.WriteLine(strQ2CCommand);
                        tw.Close();
                    }
                    catch (IOException e)
                    {
                        Console.WriteLine(e.Message);
                    }

                    getODMAccess(strfiletocreate);


                }
                
                
          
            }

            // Clean up extraneous files
            if (File.Exists(strfilename + ".*")) File.Delete(strfilename + ".*");
        } // if      
        
       // ---------------------------------------------------------------                
        }  // -- end method
    }  // -- end class
}
