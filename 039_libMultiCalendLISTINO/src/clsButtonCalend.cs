/*
 * Paints a Windows Forms button itself: a background split into a top and a bottom half whose
 * shades swap when the button is pressed, an optional image and the text placed inside a margin,
 * and a one-pixel border. The mouse handlers and the Enabled setter write the private state. Every
 * setter calls Invalidate so that OnPaint reads the new values on the next repaint. Image
 * placement and text alignment come from the static helpers in clsRenderCalend, and both use
 * InternalMargin.
 */
using System.Drawing;
using System.Windows.Forms;

namespace libMultiCalendLISTINO
{
    public class clsButtonCalend : Button
    {
        /// <summary>
        /// Read by OnPaint to choose the background: Normal and Pushed swap the two half shades,
        /// and Inactive gives a flat fill.
        /// </summary>
        private ButtonState oState = System.Windows.Forms.ButtonState.Normal;
        Color oForeColorEnabled = Color.WhiteSmoke;
        Color oForeColorDisabled = Color.Red;

        Color oBorderColorEnabled = Color.Black;
        Color oBorderColorDisabled = Color.DarkGray;

        int nInternalMargin = 0;

        public clsButtonCalend()
        {
            // Double buffering avoids flicker from the several fills in each paint. ResizeRedraw
            // repaints the whole control on resize because the half split depends on the height.
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            SetStyle(ControlStyles.ResizeRedraw, true);
            SetStyle(ControlStyles.Selectable, true);
            this.UseVisualStyleBackColor = false;
            this.BackColor = Color.Black;
            this.ForeColor = Color.WhiteSmoke;
            this.TextAlign = ContentAlignment.MiddleCenter;
            this.ImageAlign = ContentAlignment.MiddleCenter;
            // Pressing and releasing any mouse button changes the state through the State setter,
            // which keeps a disabled button Inactive.
            this.MouseDown += new MouseEventHandler(OnMouseDown);
            this.MouseUp += new MouseEventHandler(OnMaouseUp);
        }
        void OnMaouseUp(object sender, MouseEventArgs e)
        {
            State = System.Windows.Forms.ButtonState.Normal;
        }
        void OnMouseDown(object sender, MouseEventArgs e)
        {
            State = System.Windows.Forms.ButtonState.Pushed;
        }
        /// <summary>
        /// Hides Control.Enabled so that enabling resets the state to Normal and disabling sets
        /// Inactive; setting Enabled through a Control or Button reference reaches only the base
        /// property and leaves the state unchanged.
        /// </summary>
        new public bool Enabled
        {
            get { return base.Enabled; }
            set
            {
                base.Enabled = value;
                oState = value ? System.Windows.Forms.ButtonState.Normal : System.Windows.Forms.ButtonState.Inactive;
                this.Invalidate();
            }
        }
        public new ButtonState State
        {
            get { return oState; }
            set
            {
                // While the button is disabled, any requested state is replaced by Inactive, so a
                // mouse press cannot show the pushed look.
                if (this.Enabled)
                {
                    oState = value;
                }
                else
                {
                    oState = ButtonState.Inactive;
                }
                this.Invalidate();
            }
        }
        public int InternalMargin
        {
            get { return nInternalMargin; }
            set { nInternalMargin = value; this.Invalidate(); }
        }
        public Color ForeColorEnabled { get { return oForeColorEnabled; } set { oForeColorEnabled = value; this.Invalidate(); } }
        public Color ForeColorDisabled { get { return oForeColorDisabled; } set { oForeColorDisabled = value; this.Invalidate(); } }
        public Color BorderColorEnabled { get { return oBorderColorEnabled; } set { oBorderColorEnabled = value; this.Invalidate(); } }
        public Color BorderColorDisabled { get { return oBorderColorDisabled; } set { oBorderColorDisabled = value; this.Invalidate(); } }

        protected override void OnPaint(PaintEventArgs e)
        {
            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.AntiAlias;

            // Text area is the client area shrunk by InternalMargin on each side, e.g. a 100x40
            // button with margin 5 gives (5,5,90,30).
            Rectangle rect = new Rectangle(this.InternalMargin, InternalMargin, this.ClientSize.Width - this.InternalMargin * 2, this.ClientSize.Height - this.InternalMargin * 2);

            //sfondo
            if (State == System.Windows.Forms.ButtonState.Inactive)
            {
                e.Graphics.FillRectangle(new SolidBrush(this.BackColor), this.ClientRectangle);
            }
            else
            {
                // Two fills. Normal paints the whole area BackColor and then the top half lighter.
                // Pushed paints the whole area lighter and then the top half BackColor. Any other
                // state paints both halves lighter.
                e.Graphics.FillRectangle(new SolidBrush((oState == System.Windows.Forms.ButtonState.Normal) ? this.BackColor : ControlPaint.Light(this.BackColor)), this.ClientRectangle);
                e.Graphics.FillRectangle(new SolidBrush((oState == ButtonState.Pushed) ? this.BackColor : ControlPaint.Light(this.BackColor)), new Rectangle(this.ClientRectangle.X, this.ClientRectangle.Y, this.ClientRectangle.Width, this.ClientRectangle.Height / 2));
            }

            //Immagine
            if (this.Image != null)
            {
                // The image is scaled and anchored inside the same inset area as the text.
                Rectangle rectHelp = clsRenderCalend.GetImageRectangleFromContentAlign(this.ClientSize, nInternalMargin, this.Image.Size, this.ImageAlign);
                e.Graphics.DrawImage(this.Image, rectHelp.X, rectHelp.Y, rectHelp.Width, rectHelp.Height);
            }

            //Testo
            if (this.Text != null)
            {
                e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit;
                // The text colour comes from ForeColorEnabled or ForeColorDisabled; the inherited
                // ForeColor is not used here.
                e.Graphics.DrawString(this.Text, this.Font, new SolidBrush(Enabled ? oForeColorEnabled : oForeColorDisabled), rect, clsRenderCalend.GetStringFormatFromContentAlign(TextAlign));
            }

            //bordo
            e.Graphics.DrawRectangle(new Pen(this.Enabled ? oBorderColorEnabled : oBorderColorDisabled), new Rectangle(0, 0, this.ClientSize.Width - 2, this.ClientSize.Height - 2));
        }
    }
}
