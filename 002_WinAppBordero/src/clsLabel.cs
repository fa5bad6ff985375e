/*
 * Label that draws its own text, with its ContentAlignment turned into a StringFormat by
 * clsUtility.GetStringFormatFromContentAlign, plus optional smaller text rotated to run upward in
 * the top-left corner and an Icon or, failing that, an Image in the bottom-left corner. Each
 * setter calls Invalidate, so a change shows on the next repaint.
 */
using libBordero;
using System.Drawing;
using System.Windows.Forms;

namespace WinAppBordero
{
    public class clsLabel : System.Windows.Forms.Label
    {
        private string verticalText = "";

        private Icon icon;

        private Image imageIcon;

        /// <summary>
        /// Icon area in the bottom-left corner with a 2-pixel margin; e.g. client height 40 and a
        /// 16-pixel image give X 2, Y 22. With neither icon set, an empty rectangle.
        /// </summary>
        public Rectangle GetRectIcon()
        {
            if(icon == null)
            {
                if(imageIcon == null)
                {
                    return new Rectangle(0,0,0,0);
                }
                else
                {
                    return new Rectangle(new Point(2, this.ClientSize.Height- imageIcon.Height-2), new Size(imageIcon.Width, imageIcon.Height));
                }
            }
            else
            {
                return new Rectangle(new Point(2, this.ClientSize.Height - icon.Height - 2), new Size(icon.Width, icon.Height));
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit;
            System.Drawing.StringFormat sf = clsUtility.GetStringFormatFromContentAlign(this.TextAlign);
            e.Graphics.DrawString(this.Text, this.Font, new SolidBrush(ForeColor), this.ClientRectangle, sf);
            if (verticalText != "")
            {
                // NOTE rotation sense is counterclockwise
                e.Graphics.RotateTransform(-90F);
                Font newFont = new Font(this.Font.FontFamily, (this.Font.Size - 2));
                Size textSize = e.Graphics.MeasureString(verticalText, newFont).ToSize();
                // With the -90° rotation a point (x, y) lands at device (y, -x), so x = -width
                // starts the text one text-width below the top edge, reading upward, with its top
                // one text-height minus one pixel in from the left.
                e.Graphics.DrawString(verticalText, newFont, new SolidBrush(ForeColor), -textSize.Width, textSize.Height - 1);

                // Reset so the icon below is drawn unrotated.
                e.Graphics.ResetTransform();
            }

            if(icon != null)
            {
                e.Graphics.DrawIcon(icon, this.GetRectIcon().X, this.GetRectIcon().Y);
            }else if(imageIcon != null)
            {
                e.Graphics.DrawImage(imageIcon, this.GetRectIcon().X, this.GetRectIcon().Y);
            }
        }

        public Icon Icon { get => icon; set
            {
                icon = value;
                this.Invalidate();
            }
        }

        public Image ImageIcon { get => imageIcon;set
            {
                imageIcon = value;
                this.Invalidate();
            }
        }

        [System.ComponentModel.Browsable(false)]
        public string VerticalText { get => verticalText; set { 
                verticalText = value;
                this.Invalidate();
            } 
        }
    }
}
