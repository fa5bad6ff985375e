using System;
using System.Diagnostics;
using System.IO;
using System.Windows.Forms;

namespace libPrintDocuments
{
    /// <summary>
    /// Preview window for a PDF file (it hosted the Acrobat control): it names the file and opens it
    /// in the system's PDF viewer; Print sends the file to a named printer through the system
    /// (lp on Unix, the shell's "printto" verb on Windows).
    /// </summary>
    public class frmPrinterPreviewBrowser : Form
    {
        private string fileName = "";
        private Label lblFile;

        public frmPrinterPreviewBrowser()
        {
            this.Text = "Anteprima";
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Width = 600;
            this.Height = 200;
            lblFile = new Label();
            lblFile.Dock = DockStyle.Fill;
            lblFile.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            this.Controls.Add(lblFile);
            Button btnOpen = new Button();
            btnOpen.Text = "Apri";
            btnOpen.Dock = DockStyle.Bottom;
            btnOpen.Click += (s, e) => { try { Process.Start(fileName); } catch (Exception) { } };
            this.Controls.Add(btnOpen);
        }

        public string FileName
        {
            get { return fileName; }
            set { fileName = value; lblFile.Text = value; }
        }

        public void Print(string cFile, string cPrinter)
        {
            this.FileName = cFile;
            var oInfo = new ProcessStartInfo();
            if (Path.DirectorySeparatorChar == '/')
            {
                oInfo.FileName = "lp";
                oInfo.Arguments = "-d \"" + cPrinter + "\" \"" + cFile + "\"";
            }
            else
            {
                oInfo.FileName = cFile;
                oInfo.Verb = "printto";
                oInfo.Arguments = "\"" + cPrinter + "\"";
            }
            oInfo.UseShellExecute = Path.DirectorySeparatorChar != '/';
            oInfo.CreateNoWindow = true;
            using (Process oProcess = Process.Start(oInfo))
            {
                if (oProcess != null) oProcess.WaitForExit();
            }
            lblFile.Text = cFile + Environment.NewLine + "-> " + cPrinter;
        }
    }
}
