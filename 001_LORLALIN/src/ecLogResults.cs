/*
 * Appends timestamped messages to a text log file that is opened once in the constructor and kept
 * open until CloseLog. The constructor writes a header entry and records whether opening
 * succeeded. LogData writes only when it did and flushes after each message. On failure it shows
 * an error dialog unless the silent flag was set.
 */
using System;
using System.Windows.Forms;
using System.IO;

namespace LORLALIN
{
    public class ecLogResults
    {
        
        private StreamWriter _LogWrt;
        private bool _LogOpen = false;
        private bool _RunSilent = false;

        public ecLogResults(string logFileName, bool RunSilent = false)
        {
            _RunSilent = RunSilent;
            try
            {
                // Passing true opens the file in append mode, so earlier entries are kept.
                _LogWrt = new StreamWriter(logFileName, true);
                _LogWrt.Write("\r\nLog Entry : " + DateTime.Now.ToString() + "\r\n");
                _LogOpen = true;
            }
            catch
            {
                // Any failure to open leaves the log marked closed, so later LogData calls write
                // nothing.
                _LogOpen = false;
            }
        }

        public bool LogOpen
        {
            get {return _LogOpen;}
        }

        public void LogData(string LogMessage)
        {
            try
            {
                if (_LogOpen)
                {
                    _LogWrt.Write("{0} {1}", DateTime.Now.ToLongTimeString(), DateTime.Now.ToLongDateString());
                    _LogWrt.WriteLine("  :{0}", LogMessage);
                    // Flushing after each message means entries reach the file even if CloseLog is
                    // never called.
                    _LogWrt.Flush();
                }
            }
            catch (Exception ex)
            {
                if (!_RunSilent)
                {
                    string msg = "Error during logfile update";
                    string msg2 = "Logfile update failed! - " + ex.Message;
                    DialogResult res = MessageBox.Show(msg, msg2, MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        public void CloseLog()
        {
            try
            {
                _LogWrt.Flush();
                _LogWrt.Close();
                _LogWrt.Dispose();
            }
            catch (Exception ex)
            {
                if (!_RunSilent)
                {
                    string msg = "Error during logfile close - " + ex.Message;
                    string msg2 = "Logfile close failed!";
                    DialogResult res = MessageBox.Show(msg, msg2, MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

    }
}
