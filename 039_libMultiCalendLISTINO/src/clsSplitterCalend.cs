/*
 * Paints a Windows Forms splitter with the same two-tone background, inset text and one-pixel
 * border as the button in this library, but without an image. It has no mouse handlers of its own,
 * so its state changes only through the State property or the Enabled setter, and each of these
 * calls Invalidate. Text alignment is a private field fixed at MiddleCenter and is mapped through
 * clsRenderCalend.
 */
using System.Drawing;
using System.Windows.Forms;
using libMultiCalendLISTINO;

namespace libMultiCalendLISTINO
{
    public class clsSplitterCalend : Splitter
    {
        private ButtonState oState = System.Windows.Forms.ButtonState.Normal;
        Color oForeColorEnabled = Color.WhiteSmoke;
        Color oForeColorDisabled = Color.Red;

        Color oBorderColorEnabled = Color.Black;
        Color oBorderColorDisabled = Color.DarkGray;

        int nInternalMargin = 0;

        /// <summary>
        /// This is a private field rather than a property, so callers cannot change where the text
        /// sits.
        /// </summary>
        ContentAlignment TextAlign = ContentAlignment.MiddleCenter;

        public clsSplitterCalend()
        {
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            SetStyle(ControlStyles.ResizeRedraw, true);
            SetStyle(ControlStyles.Selectable, true);
            this.BackColor = Color.Black;
            this.ForeColor = Color.WhiteSmoke;
            this.TextAlign = ContentAlignment.MiddleCenter;

            // The splitter shows this text unless the caller replaces Text.
            this.Text = "...";
        }

        /// <summary>
        /// Hides Control.Enabled to keep the state in step: true gives Normal and false gives
        /// Inactive. Setting Enabled through a Control or Splitter reference bypasses this.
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
                // A disabled splitter stays Inactive whatever state is requested.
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

            // The text area is inset by InternalMargin on each side. The background fills and the
            // border use the full client area.
            Rectangle rect = new Rectangle(this.InternalMargin, InternalMargin, this.ClientSize.Width - this.InternalMargin * 2, this.ClientSize.Height - this.InternalMargin * 2);

            //sfondo
            if (State == System.Windows.Forms.ButtonState.Inactive)
            {
                e.Graphics.FillRectangle(new SolidBrush(this.BackColor), this.ClientRectangle);
            }
            else
            {
                // Normal gives BackColor below with a lighter top half. Pushed gives a lighter
                // bottom with a BackColor top half. Any other state that is not Inactive paints
                // both halves lighter.
                e.Graphics.FillRectangle(new SolidBrush((oState == System.Windows.Forms.ButtonState.Normal) ? this.BackColor : ControlPaint.Light(this.BackColor)), this.ClientRectangle);
                e.Graphics.FillRectangle(new SolidBrush((oState == ButtonState.Pushed) ? this.BackColor : ControlPaint.Light(this.BackColor)), new Rectangle(this.ClientRectangle.X, this.ClientRectangle.Y, this.ClientRectangle.Width, this.ClientRectangle.Height / 2));
            }

            //Testo
            if (this.Text != null)
            {
                e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit;
                // The text colour follows Enabled through ForeColorEnabled or ForeColorDisabled,
                // not the inherited ForeColor.
                e.Graphics.DrawString(this.Text, this.Font, new SolidBrush(Enabled ? oForeColorEnabled : oForeColorDisabled), rect, clsRenderCalend.GetStringFormatFromContentAlign(TextAlign));
            }

            //bordo
            e.Graphics.DrawRectangle(new Pen(this.Enabled ? oBorderColorEnabled : oBorderColorDisabled), new Rectangle(0, 0, this.ClientSize.Width - 2, this.ClientSize.Height - 2));
        }
    }
}
