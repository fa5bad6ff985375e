// Stand-in of WAppIsOs64bit.frmConvertTo32bit, the outside CorFlags window that 019 EvZipper opens:
// with "FILE=<exe>" or "PATH=<folder>" and "/32BIT+" or "/32BIT-" it sets or clears the 32BITREQUIRED
// flag in the CLI header of each .NET executable, lists what it did, and closes by itself.
using System;
using System.Collections.Generic;
using System.IO;
using System.Windows.Forms;

namespace WAppIsOs64bit
{
    /// <summary>
    /// The constructor gathers files from FILE= and PATH= arguments, skipping a PATH that is no
    /// folder, and sets the flag unless /32BIT- appears; when shown, the form runs Convert on each
    /// file, lists its returned status or exception message, then closes.
    /// </summary>
    public class frmConvertTo32bit : Form
    {
        private readonly ListBox lstResult = new ListBox { Dock = DockStyle.Fill };
        private readonly List<string> files = new List<string>();
        private readonly bool set32 = true;

        public frmConvertTo32bit(string[] args)
        {
            Text = "CorFlags";
            ClientSize = new System.Drawing.Size(500, 200);
            StartPosition = FormStartPosition.CenterScreen;
            Controls.Add(lstResult);
            foreach (string a in args)
            {
                if (a.StartsWith("FILE=", StringComparison.OrdinalIgnoreCase)) files.Add(a.Substring(5));
                else if (a.StartsWith("PATH=", StringComparison.OrdinalIgnoreCase) && Directory.Exists(a.Substring(5)))
                    files.AddRange(Directory.GetFiles(a.Substring(5), "*.exe"));
                else if (a.Equals("/32BIT-", StringComparison.OrdinalIgnoreCase)) set32 = false;
            }
            Shown += (s, e) => { foreach (string f in files) lstResult.Items.Add(f + ": " + Convert(f, set32)); Close(); };
        }

        /// <summary>Sets or clears COMIMAGE_FLAGS_32BITREQUIRED (0x2) of a PE32 .NET image.</summary>
        public static string Convert(string file, bool set32)
        {
            try
            {
                byte[] b = File.ReadAllBytes(file);
                int pe = BitConverter.ToInt32(b, 0x3C);
                if (BitConverter.ToUInt32(b, pe) != 0x4550) return "not a PE file";
                int sections = BitConverter.ToUInt16(b, pe + 6), optSize = BitConverter.ToUInt16(b, pe + 20), opt = pe + 24;
                if (BitConverter.ToUInt16(b, opt) != 0x10B) return "not a PE32 image";
                int cliRva = BitConverter.ToInt32(b, opt + 96 + 14 * 8);
                if (cliRva == 0) return "not a .NET image";
                for (int i = 0, sec = opt + optSize; i < sections; i++, sec += 40)
                {
                    int va = BitConverter.ToInt32(b, sec + 12), size = BitConverter.ToInt32(b, sec + 8), raw = BitConverter.ToInt32(b, sec + 20);
                    if (cliRva < va || cliRva >= va + size) continue;
                    int flagsAt = cliRva - va + raw + 16;
                    uint flags = BitConverter.ToUInt32(b, flagsAt);
                    flags = set32 ? flags | 2u : flags & ~2u;
                    BitConverter.GetBytes(flags).CopyTo(b, flagsAt);
                    File.WriteAllBytes(file, b);
                    return set32 ? "32BIT+" : "32BIT-";
                }
                return "CLI header not found";
            }
            catch (Exception ex) { return ex.Message; }
        }
    }
}
