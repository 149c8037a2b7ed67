/*
 * Runs the main window's import and update jobs on BackgroundWorkers and shows their progress in a
 * seven-row status table bound to the grid. An hourly timer decides what to start. It reruns MS2
 * when the stored BOU hour is behind the clock. Once each morning it launches the external BOU
 * program and polls until that program exits, then runs MS2, whose completion starts the
 * open-orders import. The same morning path also starts the history, shipped-order and materials
 * updates, and every tick starts the MPAC schedule update if it is idle. Buttons start the same
 * jobs by hand, and each job writes Started with a time into its row when it begins and its result
 * when it ends.
 */
using System;
using System.Windows;
using System.Collections;
using System.Linq;
using System.Diagnostics;
using System.Data;
using System.Windows.Controls;
using Cola_DMS;
using System.ComponentModel;
using System.Data.Entity.Core.EntityClient;
using System.Data.Entity.Infrastructure;

namespace COLA_DMS
{
    public partial class MainWindow : Window
    {

        /// <summary>
        /// Holds seven rows in the fixed order set by CreateStatusLog. Every job addresses its row
        /// by index, from 0 for open orders to 6 for the MPAC schedule, so reordering the rows
        /// breaks them. Row 2's Date holds an hour number, not a time.
        /// </summary>
        DataTable StatusLog = new DataTable();
        
        Cola_DMS.DMSController DMSC = new DMSController();
        EntityData ed = new EntityData();
        DatabaseConnections db = new DatabaseConnections();
        /// <summary>
        /// These long-lived workers are created once in the constructor, and their IsBusy flags are
        /// what keep each job from overlapping with itself.
        /// </summary>
        BackgroundWorker FasFabOpenOrder_BW;
        BackgroundWorker MS2_BW;
        BackgroundWorker FDU_BW;
        System.Windows.Forms.Timer AutoRun = new System.Windows.Forms.Timer();// declare auto run timer
        /// <summary>
        /// Polls for the BOU program to close. It is started by the morning tick or the manual
        /// start button and stopped by MS2Start.
        /// </summary>
        System.Windows.Forms.Timer MS2Timer = new System.Windows.Forms.Timer();// declare MS2 start

        /// <summary>
        /// Wires the three long-lived workers and builds the status table before starting the
        /// timer, since AutorunTick reads row 2 and would fail on an empty table.
        /// </summary>
        public MainWindow()
        {
            this.InitializeComponent();
            FasFabOpenOrder_BW = new BackgroundWorker();
            FasFabOpenOrder_BW.DoWork += new DoWorkEventHandler(FasFabOpenOrder_BW_DoWork);
            FasFabOpenOrder_BW.RunWorkerCompleted += new RunWorkerCompletedEventHandler(FasFabOpenOrder_BW_Completed);
            MS2_BW = new BackgroundWorker();
            MS2_BW.DoWork += new DoWorkEventHandler(MS2_BW_DoWork);
            MS2_BW.RunWorkerCompleted += new RunWorkerCompletedEventHandler(MS2_BW_Completed);
            FDU_BW = new BackgroundWorker();
            FDU_BW.DoWork += new DoWorkEventHandler(FDU_BW_DoWork);
            FDU_BW.RunWorkerCompleted += new RunWorkerCompletedEventHandler(FDU_BW_Completed);

            CreateStatusLog();

            runLogo();

            WelcomLbl.Content += ed.GetUser();

            CreateAutoRunTimer();
        }

        // -----------------------------------------------Timer
        public void CreateAutoRunTimer()
        {
            AutoRun.Interval = 3600000; // 60 minutes
            AutoRun.Tick += new EventHandler(AutorunTick);
            AutoRun.Start();
        }
        /// <summary>
        /// Runs on the UI thread every hour. Row 2's Date starts as 6 and later holds an hour of
        /// the day. Traced: with 6 stored, a tick at 7:xx gives 6 &lt; 7, so MS2 reruns. With 23
        /// stored after midnight, no branch runs until 6:xx, when 23 &gt;= 6 and 6 &gt;= 6 open the
        /// morning block. That block stores 6, so later hours take the MS2 branch again.
        /// </summary>
        private void AutorunTick(object sender, EventArgs e) 
        {
            // Nothing in this block runs while MS2 or the open-orders import is active, but the
            // MPAC check below runs regardless.
            if (MS2_BW.IsBusy == false && FasFabOpenOrder_BW.IsBusy == false) //MS2 and FasFabBW workers aren't busy 
            {
                // int.Parse needs Date to hold a whole number. Only the initial 6 and the hour
                // written by the morning block and by SchOpenOrders_Click ever put a value there.
                if (int.Parse(StatusLog.Rows[2]["Date"].ToString()) < DateTime.Now.Hour)// if BOU hasn't run this hour
                {
                    MS2_BW.RunWorkerAsync();//start process a second time
                }
                else
                {
                    if (int.Parse(StatusLog.Rows[2]["Date"].ToString()) >= DateTime.Now.Hour && DateTime.Now.Hour >= 6) //If It's between 6 and 7 run the morning stuff also.  This requires two runs each morning.
                    {
                        Process.Start(@"C:\Users\appuser\AppData\Roaming\Microsoft\Windows\Start Menu\Programs\MibeRen\T2DSUtils\T2DS_BOU.appref-ms");//open the program back up
                        StatusLog.Rows[2]["Date"] = DateTime.Now.Hour; //set the date so it doesn't try to open every hour from now on
                        MS2Timer.Interval = 5000; // check every five seconds
                        MS2Timer.Tick += new EventHandler(MS2Start);//start event handler for starting MS2 automatically after BOU closes
                        MS2Timer.Start();                         //this will start the timer for MS2
                        ImportFasHistoryStart();//open FasHistory
                        // These start their own workers and return at once, so they run alongside
                        // BOU and alongside each other.
                        ShippedOrderUpdateStart();
                        MAUController();
                    }

                    // Reads the hour the block above may have just stored. If that block ran at 7
                    // or later, both blocks fire in the same tick, while at 6 only the first one
                    // does.
                    if(int.Parse(StatusLog.Rows[2]["Date"].ToString()) >= DateTime.Now.Hour && DateTime.Now.Hour >= 7) //opens MPAC Schedule and MPAC Header at 7am (This is after the MPAC System has run update and should add new orders to the system).
                    {
                        Process.Start(@"C:\Users\appuser\Desktop\T2DS_ODW.appref-ms");
                        Process.Start(@"C:\Users\appuser\Desktop\T2DS_SHT.appref-ms");
                    }

                }

            }

            // Runs every hour whatever happened above, and is skipped only while a previous MPAC
            // run is still going.
            if (FDU_BW.IsBusy == false)
            {
                FDU_BW.RunWorkerAsync(); //start MPACScheduleUpdate
            }

        }

        //--------------------------------------------- MS2 Start
        private void MS2Start(object sender, EventArgs e) //verfies that BOU is closed then starts MS2 automatically second part of logic is in the main window BW_Completed function.
        {
            // Called every five seconds by MS2Timer. The lookup matches running processes by name,
            // so an empty array means BOU has exited.
            Process[] processCollection = Process.GetProcessesByName("T2DS_BOU");//if BOU is closed then start MS2

            if (processCollection.Length == 0 && MS2_BW.IsBusy == false)//if Process isn't open and MS2 is not busy
            {
                StatusLog.Rows[1]["Status"] = "Started"; //this is all so that the status update on main window matches when it's actual run
                StatusLog.Rows[1]["Date"] = DateTime.Now;
                StatusLog.Rows[2]["Status"] = "Completed";
                MS2_BW.RunWorkerAsync(); //start MS2 process
                // Stopping here ends the polling, so each BOU launch leads to at most one MS2
                // start from this handler.
                MS2Timer.Stop(); //stop the timer
            }
            else
            {
                StatusLog.Rows[2]["Status"] = "Started";// set the timer back up
            }
        }

        //---------------------------------------------Open Orders
        private void FasFabOpenOrder_BW_DoWork(object sender, DoWorkEventArgs e)
        {
            // Row 0 belongs to the open-orders import, which is reached only through
            // MS2_BW_Completed.
            StatusLog.Rows[0]["Status"] = "Started";
            StatusLog.Rows[0]["Date"] = DateTime.Now;

            try
            {
                DMSC.ImportFasOpenOrders();
                // The string put in Result becomes the row's Status in the completed handler.
                e.Result = "Completed";
            }
            catch
            {
                e.Result = "Failed";
            }
        }
        /// <summary>
        /// Runs on the UI thread after DoWork. A caught failure still arrives here, with Result set
        /// to Failed.
        /// </summary>
        private void FasFabOpenOrder_BW_Completed(object sender, RunWorkerCompletedEventArgs e)
        {
            StatusLog.Rows[0]["Status"] = e.Result;
            StatusLog.Rows[0]["Date"] = DateTime.Now;
            GC.Collect();//run memory cleanup
        }

        //---------------------------------------------MPAC Schedule Update
        private void FDU_BW_DoWork(object sender, DoWorkEventArgs e)
        {
            StatusLog.Rows[6]["Status"] = "Started";
            StatusLog.Rows[6]["Date"] = DateTime.Now;
            // As in the other workers, any exception is reported only as "Failed" in the grid.
            try
            {
                db.CreateMPACScheduleTXT();
                // Row 6 shows whatever RunMPACScheduleUpdate returns. CreateMPACScheduleTXT runs
                // first, and if it throws, the update is skipped and the row shows Failed.
                e.Result = ed.RunMPACScheduleUpdate();
            }
            catch
            {
                e.Result = "Failed";
            }

        }
        private void FDU_BW_Completed(object sender, RunWorkerCompletedEventArgs e)
        {
            StatusLog.Rows[6]["Status"] = e.Result;
            StatusLog.Rows[6]["Date"] = DateTime.Now;
            GC.Collect();
        }

        //--------------------------------------------- MS2
        private void MS2_BW_DoWork(object sender, DoWorkEventArgs e)
        {
            StatusLog.Rows[1]["Status"] = "Started";
            StatusLog.Rows[1]["Date"] = DateTime.Now;

            try
            {
                DMSC.MS2();
                e.Result = "Completed";
            }
            catch
            {
                e.Result = "Failed";
            }
        }
        /// <summary>
        /// Chains the open-orders import after every MS2 run, whether MS2 completed or failed,
        /// unless that import is already running.
        /// </summary>
        private void MS2_BW_Completed(object sender, RunWorkerCompletedEventArgs e)
        {
            StatusLog.Rows[1]["Status"] = e.Result;
            StatusLog.Rows[1]["Date"] = DateTime.Now;

            if (FasFabOpenOrder_BW.IsBusy == false)
            {
                FasFabOpenOrder_BW.RunWorkerAsync();//start process a second time
            }
        }


        /// <summary>
        /// Uses row 3 and runs the two open-order loads and then the history processing, in that
        /// order. An exception in any step skips the rest and marks the row Failed.
        /// </summary>
        private void FasHistoryUpdate_BW_DoWork(object sender, DoWorkEventArgs e)
        {
            try
            {
                StatusLog.Rows[3]["Status"] = "Started";
                StatusLog.Rows[3]["Date"] = DateTime.Now;

                DMSC.LocalFileUpd_LoadOpenOrders();
                DMSC.serverFileUpd_LoadOpenOrder();
                DMSC.ProcessFasHistory();
                e.Result = "Completed";
            }
            catch
            {
                e.Result = "Failed";
            }
        }

        /// <summary>
        /// Uses row 4 and is started from the morning tick or the shipped-order button.
        /// </summary>
        private void SOU_BW_DoWork(object sender, DoWorkEventArgs e)
        {
            StatusLog.Rows[4]["Status"] = "Started";
            StatusLog.Rows[4]["Date"] = DateTime.Now;

            try
            {
                DMSC.UpdateShippedOrders();
                e.Result = "Completed";
            }
            catch
            {
                e.Result = "Failed";
            }
            
        }
        private void SOU_BW_Completed(object sender, RunWorkerCompletedEventArgs e)
        {
            StatusLog.Rows[4]["Status"] = e.Result;
            StatusLog.Rows[4]["Date"] = DateTime.Now;
        }

        private void FasHistoryUpdate_BW_Completed(object sender, RunWorkerCompletedEventArgs e)
        {
            StatusLog.Rows[3]["Status"] = e.Result;
            StatusLog.Rows[3]["Date"] = DateTime.Now;

            GC.Collect();//run memory cleanup
        }


        /// <summary>
        /// Sets the two logo arcs' transforms from AnimateIcon and is called once from the
        /// constructor.
        /// </summary>
        private void runLogo()
        {
            int x,y;
            //start black logo
            x = 360;y = 0;
            BlackArc.RenderTransform = DMSC.AnimateIcon(x,y);
            //start green logo
            x = -180;y = 180;
            GreenArc.RenderTransform = DMSC.AnimateIcon(x,y);

        }

        //---------------------------------------------Menu Click
        public void CreateStatusLog()
        {
            // Columns added by name only are string columns, so the DateTime and int values stored
            // later are kept as text. That is why row 2's Date is read back with int.Parse.
            StatusLog.Columns.Add("Function");
            StatusLog.Columns.Add("Status");
            StatusLog.Columns.Add("Date");

            // Rows given only a name leave Status and Date null until their job first writes them.
            StatusLog.Rows.Add(new object[] { "FFOpen Orders" });
            StatusLog.Rows.Add(new object[] { "MS2" });
            // BOU's Date starts as 6. A first hourly tick before 6 does nothing, one at 6 runs the
            // morning block, and one later reruns MS2.
            StatusLog.Rows.Add(new object[] { "BOU", "", "6" });
            StatusLog.Rows.Add(new object[] { "Fas History Update" });
            StatusLog.Rows.Add(new object[] { "Shipped Order Update" });
            StatusLog.Rows.Add(new object[] { "Materials Update" });
            StatusLog.Rows.Add(new object[] { "MPAC Schedule Import" });
            // The grid shows the table's default view, so row changes appear in the grid without
            // rebinding.
            StatusLogDG.ItemsSource = StatusLog.DefaultView;
        }
        private void ImportFasHistory_Click(object sender, RoutedEventArgs e)
        {
            ImportFasHistoryStart();
        }

        /// <summary>
        /// Each call builds a new worker wired to the row-3 handlers and starts it.
        /// </summary>
        private void ImportFasHistoryStart()
        {
            BackgroundWorker FasHistoryUpdate_BW;
            FasHistoryUpdate_BW = new BackgroundWorker();
            FasHistoryUpdate_BW.DoWork += new DoWorkEventHandler(FasHistoryUpdate_BW_DoWork);
            FasHistoryUpdate_BW.RunWorkerCompleted += new RunWorkerCompletedEventHandler(FasHistoryUpdate_BW_Completed);
            if (FasHistoryUpdate_BW.IsBusy == false)
            {
                FasHistoryUpdate_BW.RunWorkerAsync();
            }
            else
            {
                MessageBox.Show("Fas History Update is already in Process");
            }
        }


        /// <summary>
        /// Each call builds a new worker wired to the row-4 handlers and starts it.
        /// </summary>
        private void ShippedOrderUpdateStart()
        {
            BackgroundWorker SOU_BW;
            SOU_BW = new BackgroundWorker();
            SOU_BW.DoWork += new DoWorkEventHandler(SOU_BW_DoWork);
            SOU_BW.RunWorkerCompleted += new RunWorkerCompletedEventHandler(SOU_BW_Completed);
            if (SOU_BW.IsBusy == false)
            {
                SOU_BW.RunWorkerAsync();
            }
            else
            {
                MessageBox.Show("Shipped Order Update Is Already In Process");
            }

        }



        /// <summary>
        /// Starts the BOU-to-MS2 chain by hand. It is refused while MS2, the open-orders import or
        /// a BOU process is running. Unlike the timer path, it launches BOU from the current user's
        /// desktop.
        /// </summary>
        private void SchOpenOrders_Click(object sender, RoutedEventArgs e)
        {
            //open MS2 System
            Process[] processCollection = Process.GetProcessesByName("T2DS_BOU");

            if (MS2_BW.IsBusy == false && FasFabOpenOrder_BW.IsBusy == false && processCollection.Length == 0) //MS2 and FasFabBW workers aren't busy 
            {
                Process.Start(@"C:\Users\"+Environment.UserName+@"\Desktop\T2DS_BOU.appref-ms");//open the program
                StatusLog.Rows[2]["Date"] = DateTime.Now.Hour;//Date saved as hour so that an instance of the BOU does not open more than once per hour
                MS2Timer.Interval = 5000; // check every five seconds
                MS2Timer.Tick += new EventHandler(MS2Start);//start event handler for starting MS2 automatically after BOU closes
                MS2Timer.Start();                         //this will start the timer for MS2
                AutoRun.Start();
            }
            else
            {
                MessageBox.Show("Update Process already Started");
            }
        }

        private void SOUbtn_Click(object sender, RoutedEventArgs e)
        {
            ShippedOrderUpdateStart();
        }

        /// <summary>
        /// Row 5 is marked Started only here. The morning tick calls MAUController without touching
        /// the row, though the finish still marks it Completed.
        /// </summary>
        private void MAUbtn_Click(object sender, RoutedEventArgs e)
        {
            StatusLog.Rows[5]["Status"] = "Started";
            StatusLog.Rows[5]["Date"] = DateTime.Now;
            MAUController();
        }

        /// <summary>
        /// Runs once all three tables are loaded. It passes them to ImportParts2dB on another
        /// worker and marks row 5 when that worker ends.
        /// </summary>
        void FinishMAU(MaterialsHash MaterialsTables)
        {
            BackgroundWorker FMAU = new BackgroundWorker();
            FMAU.DoWork += new DoWorkEventHandler(delegate (object o, DoWorkEventArgs args)
            {
                    //add to BD 
                    ed.ImportParts2dB(MaterialsTables.Vendors, MaterialsTables.Routing, MaterialsTables.Cost);
                });

            FMAU.RunWorkerCompleted += new RunWorkerCompletedEventHandler(delegate (object o, RunWorkerCompletedEventArgs args)
            {
                StatusLog.Rows[5]["Status"] = "Completed";
                StatusLog.Rows[5]["Date"] = DateTime.Now;
                GC.Collect();//run memory cleanup
            });

            FMAU.RunWorkerAsync();


        }

        /// <summary>
        /// Loads the vendor, routing and cost tables in parallel, each into its own property of a
        /// shared MaterialsHash, then hands the set to FinishMAU.
        /// </summary>
        public void MAUController()
        {
            // These flags are captured by the completion delegates below. Those delegates run on
            // the UI thread one at a time, so only the last of the three to finish sees all flags
            // true and calls FinishMAU.
            bool vendorComplete = false;
            bool routingComplete = false;
            bool costComplete = false;

            vendorComplete = false;
            routingComplete = false;
            costComplete = false;

            Hashtable VendorHash = new Hashtable();
            Hashtable RoutingHash = new Hashtable();
            Hashtable CostHash = new Hashtable();

            MaterialsHash MaterialsTables = new MaterialsHash();

            // Each DoWork writes only its own property of MaterialsTables, so the three workers do
            // not overwrite each other's results.
            BackgroundWorker VendorBGW = new BackgroundWorker();
            VendorBGW.DoWork += new DoWorkEventHandler(delegate (object o, DoWorkEventArgs args)
             {
                 MaterialsTables.Vendors = db.ImportVendor();
             });
            VendorBGW.RunWorkerAsync();

            BackgroundWorker RoutingBGW = new BackgroundWorker();
            RoutingBGW.DoWork += new DoWorkEventHandler(delegate (object o, DoWorkEventArgs args)
            {
                MaterialsTables.Routing = db.ImportRouting();
            });
            RoutingBGW.RunWorkerAsync();

            BackgroundWorker CostBGW = new BackgroundWorker();
            CostBGW.DoWork += new DoWorkEventHandler(delegate (object o, DoWorkEventArgs args)
            {
                MaterialsTables.Cost = db.ImportCost();
            });
            CostBGW.RunWorkerAsync();

            // A worker that throws still raises this event, so its flag is set and FinishMAU may
            // run with that table left null.
            VendorBGW.RunWorkerCompleted += new RunWorkerCompletedEventHandler(
                                                    delegate (object o, RunWorkerCompletedEventArgs args)
                                                    {
                                                        vendorComplete = true;
                                                        if (vendorComplete && routingComplete && costComplete)
                                                        {
                                                            FinishMAU(MaterialsTables);
                                                        }
                                                    });

            RoutingBGW.RunWorkerCompleted += new RunWorkerCompletedEventHandler(
                                                    delegate (object o, RunWorkerCompletedEventArgs args)
                                                    {
                                                        routingComplete = true;
                                                        if (vendorComplete && routingComplete && costComplete)
                                                        {
                                                            FinishMAU(MaterialsTables);
                                                        }
                                                    });

            CostBGW.RunWorkerCompleted += new RunWorkerCompletedEventHandler(
                                                    delegate (object o, RunWorkerCompletedEventArgs args)
                                                    {

                                                        costComplete = true;
                                                        if (vendorComplete && routingComplete && costComplete)
                                                        {
                                                            FinishMAU(MaterialsTables);
                                                        }
                                                    });


        }
        /// <summary>
        /// Starts the MPAC schedule update by hand. A click while it is running is ignored without
        /// a message.
        /// </summary>
        private void FDUbtn_Click(object sender, RoutedEventArgs e)
        {
            if(FDU_BW.IsBusy==false)
            {   
                FDU_BW.RunWorkerAsync();
            }
        }
    }
}
