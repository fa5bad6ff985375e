// Stand-in for EvPdfViewer.MainForm, the outside PDF viewer form (not in the checkout).
// Plain window naming the file and its size; ErrorXP is set when the file can't be read,
// so that the caller falls back to the system viewer as it does with the real viewer.
using System;
using System.IO;
using System.Windows.Forms;

namespace EvPdfViewer
{
    public class MainForm : Form
    {
        public bool ErrorXP { get; set; }

        public MainForm(string cFile)
        {
            Text = "PDF - " + Path.GetFileName(cFile);
            Width = 600;
            Height = 200;
            StartPosition = FormStartPosition.CenterScreen;
            var oLabel = new Label { Dock = DockStyle.Fill, TextAlign = System.Drawing.ContentAlignment.MiddleCenter };
            try
            {
                oLabel.Text = cFile + Environment.NewLine + new FileInfo(cFile).Length + " bytes";
            }
            catch (Exception)
            {
                ErrorXP = true;
                oLabel.Text = cFile;
            }
            Controls.Add(oLabel);
        }
    }
}
