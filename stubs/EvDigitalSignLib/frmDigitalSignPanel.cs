// Stand-in of EvDigitalSignLib.frmDigitalSignPanel, the outside signature pad that 013 EvBox opens
// when FIRMA_RITIRO_ORDINE=ABILITATO: the customer signs with the mouse or a touch screen on a white
// area; OK closes with DialogResult.OK, Annulla with Cancel; GetImage returns the signature drawn.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace EvDigitalSignLib
{
    public class frmDigitalSignPanel : Form
    {
        private readonly PictureBox pctSign = new PictureBox { Dock = DockStyle.Fill, BackColor = Color.White };
        private readonly Bitmap bmpSign = new Bitmap(600, 250);
        private Point? lastPoint;

        public frmDigitalSignPanel()
        {
            Text = "Firma";
            FormBorderStyle = FormBorderStyle.FixedDialog;
            StartPosition = FormStartPosition.CenterScreen;
            ClientSize = new Size(600, 320);
            using (Graphics g = Graphics.FromImage(bmpSign)) g.Clear(Color.White);
            pctSign.Image = bmpSign;
            pctSign.MouseDown += (s, e) => lastPoint = e.Location;
            pctSign.MouseUp += (s, e) => lastPoint = null;
            pctSign.MouseMove += CaptureMouseMove;
            var pnlButtons = new Panel { Dock = DockStyle.Bottom, Height = 70 };
            var btnOK = new Button { Text = "OK", DialogResult = DialogResult.OK, Dock = DockStyle.Right, Width = 140 };
            var btnAnnulla = new Button { Text = "Annulla", DialogResult = DialogResult.Cancel, Dock = DockStyle.Left, Width = 140 };
            pnlButtons.Controls.Add(btnOK);
            pnlButtons.Controls.Add(btnAnnulla);
            Controls.Add(pctSign);
            Controls.Add(pnlButtons);
            AcceptButton = btnOK;
            CancelButton = btnAnnulla;
        }

        private void CaptureMouseMove(object sender, MouseEventArgs e)
        {
            if (lastPoint == null || e.Button != MouseButtons.Left) return;
            using (Graphics g = Graphics.FromImage(bmpSign))
            using (Pen pen = new Pen(Color.Black, 3))
                g.DrawLine(pen, lastPoint.Value, e.Location);
            lastPoint = e.Location;
            pctSign.Invalidate();
        }

        /// <summary>A copy of the signature drawn so far.</summary>
        public Image GetImage()
        {
            return new Bitmap(bmpSign);
        }
    }
}
