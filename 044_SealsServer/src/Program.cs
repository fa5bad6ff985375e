using System;
using System.Windows.Forms;

namespace SealsServer
{
    static class Program
    {
        /// <summary>
        /// Avvio del server dei sigilli fiscali.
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
