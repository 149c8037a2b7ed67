/*
 * Runs Form1 on an STA thread until the form is closed.
 */
using System;
using System.Windows.Forms;

namespace UploadSchedule
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.Run(new Form1());
        }
    }
}
