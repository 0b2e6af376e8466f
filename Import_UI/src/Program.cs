using System;
using System.Windows.Forms;

namespace Import_UI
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
            // The form starts minimised and off the taskbar, so only the tray icon shows.
            Application.Run(new Form1());
        }
    }
}
