/*
 * Label that paints its text rotated by Angle degrees, starting at -90 so it reads upward; setting
 * Angle invalidates the control and ResizeRedraw repaints it on every resize.
 */
using System.Windows.Forms;
using System.Drawing;

namespace Borsellino
{
    public class clsLabelBorsellinoBackForm : Label
    {
        private float nAngle = -90;

        public clsLabelBorsellinoBackForm()
        {
            this.Text = "BORSELLINO";
            this.AutoSize = false;
            this.ResizeRedraw = true;
        }
        

        protected override void OnPaint(PaintEventArgs e)
        {
            SizeF w = e.Graphics.MeasureString(this.Text, this.Font);          

            e.Graphics.RotateTransform(nAngle);

            // At -90° a drawing point (x, y) lands on screen at (y, -x); with height 100 and text
            // width 40, x = -70, so the text spans y 70 to 30, centred.
            if (nAngle < 0)
                e.Graphics.DrawString(this.Text, this.Font, new SolidBrush(this.ForeColor), new PointF(-w.Width - (this.ClientRectangle.Height - w.Width) / 2f , 0 ));
            else
                e.Graphics.DrawString(this.Text, this.Font, new SolidBrush(this.ForeColor), new PointF(w.Width - (this.ClientRectangle.Height - w.Width) / 2f, -w.Height));

        }


        public float Angle
        {
            get { return nAngle; }
            set { nAngle = value; Invalidate(); }
        }

    }

}
