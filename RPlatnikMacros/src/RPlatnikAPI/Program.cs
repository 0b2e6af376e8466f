/*
 * Starts the Windows Forms application: enables visual styles, picks GDI rather than GDI+ text
 * rendering, and runs MainForm until that form closes.
 */
using System;
using System.Windows.Forms;

namespace RPlatnikAPI
{
    static class Program
    {
        /// <summary>
        /// Główny punkt wejścia dla aplikacji.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new MainForm());
        }
    }
}
