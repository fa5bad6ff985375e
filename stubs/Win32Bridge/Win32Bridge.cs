// Stand-in of ModuleSystem.Win32Bridge, the outside helper that 013 EvBox calls when
// HIDE_WINDOWS_BAR=ABILITATO: it hides and shows the Windows shell taskbar (window class
// Shell_TrayWnd) through user32. Where there is no user32 or no taskbar (Mono on X) nothing is hidden.
using System;
using System.Runtime.InteropServices;

namespace ModuleSystem
{
    public static class Win32Bridge
    {
        private const int SW_HIDE = 0;
        private const int SW_SHOW = 5;

        [DllImport("user32.dll")]
        private static extern IntPtr FindWindow(string lpClassName, string lpWindowName);

        [DllImport("user32.dll")]
        private static extern bool ShowWindow(IntPtr hWnd, int nCmdShow);

        /// <summary>True while the taskbar is hidden by HideTaskBar.</summary>
        public static bool TaskBarHidden { get; private set; }

        public static void HideTaskBar()
        {
            TaskBarHidden = SetTaskBar(SW_HIDE);
        }

        public static void ShowTaskBar()
        {
            if (SetTaskBar(SW_SHOW)) TaskBarHidden = false;
        }

        private static bool SetTaskBar(int nCmdShow)
        {
            try
            {
                IntPtr hWnd = FindWindow("Shell_TrayWnd", null);
                if (hWnd == IntPtr.Zero) return false;
                ShowWindow(hWnd, nCmdShow);
                return true;
            }
            catch (DllNotFoundException) { return false; }
            catch (EntryPointNotFoundException) { return false; }
        }
    }
}
