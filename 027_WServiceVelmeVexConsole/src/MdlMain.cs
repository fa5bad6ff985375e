using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Diagnostics;
using System.Windows.Forms;

namespace WServiceVelmeVexConsole
{
    [StandardModule()]
    public sealed class MdlMain
    {
        [STAThread()]
        public static void Main()
        {
            if (MdlMain.checkInstance())
            {
                Application.EnableVisualStyles();
                var frm = new LibVelmevex.frmTrasparentConsole();
                // Runs until the host closes (its tray menu's Esci). A modal loop here would take all
                // input under Mono from the console window that the host opens beside it.
                Application.Run(frm);
            }
            ProjectData.EndApp();
        }

        public static bool checkInstance()
        {
            bool _isOnlyInstance = true;
            var prog = Process.GetCurrentProcess();
            foreach (Process proc in Process.GetProcessesByName(prog.ProcessName))
            {
                // Only another process with exactly the same executable path, compared
                // case-sensitively, counts; a copy started from a different path is ignored.
                if (proc.Id != prog.Id && Operators.CompareString(proc.MainModule.FileName, prog.MainModule.FileName, false) == 0)
                {
                    _isOnlyInstance = false;
                    break;
                }
            }
            return _isOnlyInstance;
        }
    }
}
