/*
 * Label that lists the active column filters and, while its text is blank, shows a grey
 * placeholder saying there is no further filter; it always draws a light grey frame one pixel
 * inside its edges.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace ImportazioneGenerica
{
    public partial class frmImportazione
    {
        public class clsLabelFilter : Label
        {
            protected override void OnPaint(PaintEventArgs e)
            {
                base.OnPaint(e);

                if (this.Text.Trim() == "")
                {
                    StringFormat oFormat = new StringFormat();
                    oFormat.Alignment = StringAlignment.Center;
                    oFormat.LineAlignment = StringAlignment.Center;
                    e.Graphics.DrawString("nessun ulteriore filtro", this.Font, Brushes.DarkGray, this.ClientRectangle, oFormat);
                }

                e.Graphics.DrawRectangle(Pens.LightGray, new Rectangle(0, 0, this.ClientRectangle.Width - 1, this.ClientRectangle.Height - 1));
            }
        }
    }
}
