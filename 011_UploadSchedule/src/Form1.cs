/*
 * Runs a one-click import of a fixed text file and reports the outcome in a message box.
 */
using System;
using System.Windows.Forms;
using TELNOVIO.AlsaRex;
using System.IO;

namespace UploadSchedule
{
    public partial class Form1 : Form
    {
        public Form1()
        {
            InitializeComponent();
        }

        private void btnUpload_Click(object sender, EventArgs e)
        {
            string sRslt = "Completed";

            TELNOVIO.AlsaRex.clsFASorders clsFASorder = new clsFASorders();
            // The file is looked for only at this fixed path; if it is absent, no import is
            // attempted.
            if (File.Exists("C:\\mpac open orders.txt"))
            {
                try
                {
                    clsFASorder.ImportFAS("C:\\mpac open orders.txt");
                }
                catch
                {
                    // Any exception from ImportFAS ends up here, replacing the default Completed
                    // text.
                    sRslt = "Failed On Import";
                }
            }
            else
            {
                sRslt = "Could not Find MPAC Open Orders.txt";
            }
           
            MessageBox.Show(sRslt);
        }
    }
}
