/*
 * Checkbox drawn by hand for the status filters: a filled background, the check glyph at the left,
 * the caption after it and, once positive, the finding count at the right edge. The form raises
 * Counter as rows are flagged; a positive value makes the box visible and every change repaints
 * it. BorderStyle adds a black frame inside the control.
 */
using System.Drawing;
using System.Windows.Forms;

namespace ImportazioneGenerica
{
    public partial class frmImportazione
    {
        public class clsCheckBoxFilter : CheckBox
        {
            /// <summary>
            /// Backing value of Counter; writing the field directly skips the visibility change and
            /// the repaint.
            /// </summary>
            public long counter = 0;
            private BorderStyle borderStyle = System.Windows.Forms.BorderStyle.None;

            /// <summary>
            /// Drawing is clipped to a rectangle one pixel inside the client area. The glyph is
            /// centred vertically: with a 28-pixel control and a 13-pixel glyph, y = 1 + (26 - 13)
            /// / 2 = 7. The text area starts after the glyph width, and the count is drawn in the
            /// same area aligned to the far edge.
            /// </summary>
            protected override void OnPaint(PaintEventArgs e)
            {
                e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
                Rectangle oRett = this.ClientRectangle;

                e.Graphics.FillRectangle(new SolidBrush(this.BackColor), this.ClientRectangle);
                oRett.X += 1;
                oRett.Y += 1;
                oRett.Width -= 2;
                oRett.Height -= 2;
                e.Graphics.SetClip(oRett);

                StringFormat oFormat = new StringFormat();
                oFormat.Alignment = StringAlignment.Near;
                oFormat.LineAlignment = StringAlignment.Center;
                Rectangle oRectText = new Rectangle(oRett.Location, oRett.Size);

                Size GlifeSize = CheckBoxRenderer.GetGlyphSize(e.Graphics, System.Windows.Forms.VisualStyles.CheckBoxState.CheckedNormal);
                Point GlifePoint = new Point(oRett.X + 2, oRett.Y + ((oRett.Height - GlifeSize.Height) / 2));

                oRectText.Width -= GlifeSize.Width;
                oRectText.X += GlifeSize.Width;

                e.Graphics.DrawString(this.Text, this.Font, new SolidBrush(this.ForeColor), oRectText, oFormat);
                CheckBoxRenderer.DrawCheckBox(e.Graphics, GlifePoint, this.Checked ? System.Windows.Forms.VisualStyles.CheckBoxState.CheckedNormal : System.Windows.Forms.VisualStyles.CheckBoxState.UncheckedNormal);

                if (counter > 0)
                {
                    oFormat = new StringFormat();
                    oFormat.Alignment = StringAlignment.Far;
                    oFormat.LineAlignment = StringAlignment.Center;
                    e.Graphics.DrawString(this.counter.ToString(), this.Font, new SolidBrush(this.ForeColor), oRectText, oFormat);
                }

                e.Graphics.ResetClip();

                if (this.borderStyle != System.Windows.Forms.BorderStyle.None)
                {
                    e.Graphics.DrawRectangle(Pens.Black, oRett); 
                }
            }

            public long Counter
            {
                get { return this.counter; }
                // A positive count shows the box; zero or less does not hide it again.
                set
                {
                    this.counter = value;

                    if (counter > 0)
                    {
                        if (!this.Visible)
                        {
                            this.Visible = true;
                        }
                    }

                    this.Invalidate();
                }
            }

            public BorderStyle BorderStyle
            {
                get { return borderStyle; }
                set
                {
                    this.borderStyle = value;
                    this.Invalidate();
                }
            }
        }
    }
}
