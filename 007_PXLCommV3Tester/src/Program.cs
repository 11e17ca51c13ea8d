using System;
using System.Windows.Forms;

namespace PXLCommV3Tester
{
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            // Form1 runs on this STA thread; the call returns only when the form closes.
            Application.Run(new Form1());
        }
    }
}
