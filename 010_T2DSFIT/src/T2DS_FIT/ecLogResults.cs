/*
 * Appends timestamped lines to a text log file. The constructor opens the file and writes a
 * header, LogData writes and flushes one entry per call while the file is open, and CloseLog
 * releases it. Write and close errors are shown in a message box unless the object was created
 * with RunSilent.
 */
using System;
using System.IO;
using System.Windows;

namespace T2DS_FIT
{
    public class ecLogResults
    {
        private StreamWriter _LogWrt;

        /// <summary>
        /// Indicator that Logging is working
        /// </summary>
        public bool LogOpen
        {
            get { return _LogOpen; }
        }
        private bool _LogOpen = false;
        private bool _RunSilent = false;

        public ecLogResults(string logFileName, bool RunSilent = false)
        {
            _RunSilent = RunSilent;
            try
            {
                // The true argument appends to an existing file instead of overwriting it.
                _LogWrt = new StreamWriter(logFileName, true);

                _LogWrt.Write("\r\nLog Entry : " + DateTime.Now.ToString() + "\r\n");
                _LogOpen = true;
            }
            catch
            {
                // Any failure to open, such as a bad path or a locked file, leaves LogOpen false,
                // which turns every later LogData call into a no-op.
                _LogOpen = false;
            }
        }

        /// <summary>
        /// close logging stream
        /// </summary>
        public void CloseLog()
        {
            try
            {
                _LogWrt.Flush();
                _LogWrt.Close();
                _LogWrt.Dispose();
            }
            catch (Exception e)
            {
                if (!_RunSilent)
                {
                    string errMsg = "Error during logfile close - " + e.Message;
                    System.Windows.Forms.MessageBox.Show(errMsg, "Logfile close failed!",
                                    System.Windows.Forms.MessageBoxButtons.OK,
                                    System.Windows.Forms.MessageBoxIcon.Error);
                }
            }
        }

        /// <summary>
        /// write to open Log file
        /// </summary>
        /// <param name="LogMessage"></param>
        public void LogData(string LogMessage)
        {
            try
            {
                if (_LogOpen)
                {
                    // Each entry puts the long time, the long date and the message on one line.
                    // Flushing after every entry keeps written lines on disk even if CloseLog is
                    // never called.
                    _LogWrt.Write("{0} {1}", DateTime.Now.ToLongTimeString(), DateTime.Now.ToLongDateString());
                    _LogWrt.WriteLine("  :{0}", LogMessage);
                    _LogWrt.Flush();
                }
            }
            catch (Exception e)
            {
                if (!_RunSilent)
                {
                    string errMsg = "Error during logfile update";
                    string errHead = "Logfile update failed! - " + e.Message;
                    System.Windows.Forms.MessageBox.Show(errMsg, errHead,
                                    System.Windows.Forms.MessageBoxButtons.OK,
                                    System.Windows.Forms.MessageBoxIcon.Error);
                }

            }
        }
    }
}
