/*
 * Converts a ContentAlignment into what GDI+ drawing needs: a StringFormat for text, and a scaled,
 * positioned rectangle for an image. The image routine reuses the StringFormat mapping to choose
 * its horizontal and vertical anchors, so text and image follow the same nine-way alignment.
 * Callers pass their client size and InternalMargin, and the image rectangle is computed inside
 * that inset area.
 */
using System.Drawing;
using System.Windows.Forms;

namespace libMultiCalendLISTINO
{
    static class clsRenderCalend
    {
        /// <summary>
        /// Splits the alignment into LineAlignment for the vertical position and Alignment for the
        /// horizontal one, each Near, Center or Far. A value matching none of the nine cases leaves
        /// the StringFormat defaults. Each call returns a new StringFormat.
        /// </summary>
        internal static StringFormat GetStringFormatFromContentAlign(ContentAlignment Align)
        {
            StringFormat strForm = new StringFormat();
            switch (Align)
            {
                case ContentAlignment.TopLeft:
                case ContentAlignment.TopCenter:
                case ContentAlignment.TopRight:
                    strForm.LineAlignment = StringAlignment.Near;
                    break;
                case ContentAlignment.MiddleLeft:
                case ContentAlignment.MiddleCenter:
                case ContentAlignment.MiddleRight:
                    strForm.LineAlignment = StringAlignment.Center;
                    break;
                case ContentAlignment.BottomLeft:
                case ContentAlignment.BottomCenter:
                case ContentAlignment.BottomRight:
                    strForm.LineAlignment = StringAlignment.Far;
                    break;
            }

            switch (Align)
            {
                case ContentAlignment.TopLeft:
                case ContentAlignment.MiddleLeft:
                case ContentAlignment.BottomLeft:
                    strForm.Alignment = StringAlignment.Near;
                    break;
                case ContentAlignment.TopCenter:
                case ContentAlignment.MiddleCenter:
                case ContentAlignment.BottomCenter:
                    strForm.Alignment = StringAlignment.Center;
                    break;
                case ContentAlignment.TopRight:
                case ContentAlignment.MiddleRight:
                case ContentAlignment.BottomRight:
                    strForm.Alignment = StringAlignment.Far;
                    break;
            }
            return strForm;
        }

        /// <summary>
        /// The image keeps its natural size when it fits the inset area. Otherwise it is shrunk to
        /// fit while keeping its aspect ratio, and integer division truncates the scaled side.
        /// </summary>
        internal static Rectangle GetImageRectangleFromContentAlign(Size ClientSizeFull, int InternalMargin, Size ImageSize, ContentAlignment ImageAlign)
        {
            Rectangle rect = new Rectangle(0, 0, 0, 0);

            int x = 0;
            int y = 0;

            Size szSizeToDraw = new Size(0, 0);

            Rectangle recClient = new Rectangle(InternalMargin, InternalMargin, ClientSizeFull.Width - (InternalMargin * 2), ClientSizeFull.Height - (InternalMargin * 2));
            Size szClient = recClient.Size;

            if (ImageSize.Width <= szClient.Width && ImageSize.Height <= szClient.Height)
            {
                szSizeToDraw = ImageSize;
            }
            else if (ImageSize.Width > szClient.Width && ImageSize.Height <= szClient.Height)
            {
                // Only the width overflows, so the width is clamped and the height scaled, e.g. a
                // 200x40 image in a 100x50 area becomes 100x20.
                szSizeToDraw = new Size(szClient.Width, (szClient.Width * ImageSize.Height) / ImageSize.Width);
            }
            else if (ImageSize.Width <= szClient.Width && ImageSize.Height > szClient.Height)
            {
                // Only the height overflows, so the height is clamped and the width scaled, e.g. a
                // 60x100 image in a 100x50 area becomes 30x50.
                szSizeToDraw = new Size((szClient.Height * ImageSize.Width) / ImageSize.Height, szClient.Height);
            }
            else if (ImageSize.Width > szClient.Width && ImageSize.Height > szClient.Height)
            {
                // When both sides overflow, the side that overflows by the larger ratio is
                // clamped.
                if ((long)ImageSize.Width * szClient.Height > (long)ImageSize.Height * szClient.Width)
                {
                    // E.g. a 200x60 image in a 100x50 area: 200*50=10000 exceeds 60*100=6000, so
                    // the width is clamped and the size becomes 100x(100*60/200)=100x30.
                    szSizeToDraw = new Size(szClient.Width, (szClient.Width * ImageSize.Height) / ImageSize.Width);
                }
                else
                {
                    // E.g. a 120x200 image in a 100x50 area: 120*50=6000 does not exceed
                    // 200*100=20000, so the height is clamped and the size becomes
                    // (50*120/200)x50=30x50.
                    szSizeToDraw = new Size((szClient.Height * ImageSize.Width) / ImageSize.Height, szClient.Height);
                }
            }

            // Reuses the text mapping so that the image's anchors match those used for text with
            // the same alignment.
            StringFormat strFor = clsRenderCalend.GetStringFormatFromContentAlign(ImageAlign);

            switch (strFor.Alignment)
            {
                case StringAlignment.Near:
                    x = recClient.X;
                    break;
                case StringAlignment.Center:
                    // Centering halves each term separately. For the 100x30 image in a 100x50 area
                    // at (0,0), this gives x=0+50-50=0 and then y=0+25-15=10.
                    x = recClient.X + ((recClient.Width)) / 2 - (szSizeToDraw.Width) / 2;
                    break;
                case StringAlignment.Far:
                    // Far puts the image's right edge on the inset area's right edge; the Far case
                    // below does the same with the bottom edge.
                    x = recClient.Right - szSizeToDraw.Width;
                    break;
                default:
                    break;
            }

            switch (strFor.LineAlignment)
            {
                case StringAlignment.Near:
                    y = recClient.Y;
                    break;
                case StringAlignment.Center:
                    y = recClient.Y + ((recClient.Height)) / 2 - (szSizeToDraw.Height) / 2;
                    break;
                case StringAlignment.Far:
                    y = recClient.Bottom - szSizeToDraw.Height;
                    break;
                default:
                    break;
            }

            // The rectangle has the scaled size at the computed origin, and the button's OnPaint
            // stretches the image to it.
            return new Rectangle(new Point(x, y), szSizeToDraw);
        }
    }
}
