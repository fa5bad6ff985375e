/*
 * Draws a custom progress bar on a Panel: a rounded grey background, a green fill sized by Value
 * against Maximum, a translucent top highlight, a border in ForeColor and a centred percentage
 * label. Setting Value or Maximum only stores the number and invalidates the control, so OnPaint
 * recomputes everything from the two fields each time. Any exception during painting is swallowed,
 * leaving whatever was already drawn.
 */
using System.Windows.Forms;
using System.Drawing.Drawing2D;
using System.Drawing;

namespace CheckGiornaleDiFondo
{
    public class clsProgressCheckGiornale : Panel
    {
        private long nValue;
        /// <summary>
        /// Defaults to 100, so Value reads directly as a percentage until Maximum is changed.
        /// </summary>
        private long nMaximum = 100;

        public clsProgressCheckGiornale()
        {
            // Every Value change repaints the whole control, so double buffering keeps the repaint
            // from flickering.
            DoubleBuffered = true;
            ResizeRedraw = true; // ridisegna il controllo quando cambia dimensione
        }

        public long Value
        {
            get { return nValue; }
            // There is no range check here; negative values or values above Maximum are handled
            // only at paint time.
            set { nValue = value; Invalidate(); } // aggiorna lo stesso oggetto senza andarlo ad aggiornare nella form.
        }

        public long Maximum
        {
            get { return nMaximum; }
            set { nMaximum = value; Invalidate(); }
        }


        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            try
            {
                e.Graphics.SmoothingMode = SmoothingMode.AntiAlias; // usato per fare la linea più fluida
                e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias;
                Rectangle rectangle = new Rectangle(1, 1, this.ClientRectangle.Width - 2, this.ClientRectangle.Height); // 1 a sx, 1 in alto in modo da mostrare il bordo, Larghezza -2 per vedere i bordi, altezza intera
                GraphicsPath pathBackGround = new GraphicsPath();
                float curveSize = 5f;
                // The outline is four straight edges joined by quarter arcs of 5-pixel diameter;
                // the right and bottom edges use Width and Height as coordinates, which lines up
                // because the rectangle starts at 1,1.
                pathBackGround.AddLine(rectangle.X + curveSize / 2, rectangle.Y, rectangle.Width - curveSize / 2 - 1, rectangle.Y); // Top line
                pathBackGround.AddArc(rectangle.Width - curveSize - 1, rectangle.Y, curveSize, curveSize, 0, -90);
                pathBackGround.AddLine(rectangle.Width - 1, rectangle.Y + curveSize / 2, rectangle.Width - 1, rectangle.Height - curveSize / 2);
                pathBackGround.AddArc(rectangle.Width - curveSize - 1, rectangle.Height - curveSize - 1, curveSize, curveSize, 0, 90);
                pathBackGround.AddLine(rectangle.Width - curveSize / 2 - 1, rectangle.Height - 1, rectangle.X + curveSize / 2, rectangle.Height - 1);
                pathBackGround.AddArc(rectangle.X, rectangle.Height - curveSize - 1, curveSize, curveSize, 90, 90);
                pathBackGround.AddLine(rectangle.X, rectangle.Height - curveSize / 2 - 1, rectangle.X, rectangle.Y + curveSize / 2); // Left line
                pathBackGround.AddArc(rectangle.X, rectangle.Y, curveSize, curveSize, 180, 90);
                pathBackGround.CloseFigure();

                SolidBrush brushBackGround = new SolidBrush(Color.FromArgb(255, 201, 201, 201));
                e.Graphics.FillPath(brushBackGround, pathBackGround);

                int percentage = 0;
                int value2 = 0;
                // If either field is zero or negative, the percentage and the fill width both stay
                // 0, which also avoids dividing by zero.
                if (nValue > 0 && nMaximum > 0)
                {
                    // The product is computed in long before the cast, e.g. Value 30 and Maximum
                    // 120 give 3000 / 120 = 25. The text is not clamped, so Value 150 of 100 shows
                    // 150%.
                    percentage = (int)((nValue * 100) / nMaximum);
                    // The fill scales to the inner width: a client width of 202 gives a rectangle
                    // width of 200 and an inner width of 198, so Value 50 of 100 gives 99 pixels.
                    value2 = (int)((nValue * (rectangle.Width - 2)) / nMaximum); // lo vuole in int per la GraphicsPath
                    if (value2 > (rectangle.Width - 2))
                    {
                        value2 = (rectangle.Width - 2); // per quando ritornava più di 100% dell'avanzamento della barra
                    }
                }
                GraphicsPath path = null;
                SolidBrush brushUp1 = null;
                string s = null;
                StringFormat stringFormat;
                // Nothing is filled when the ratio truncates to 0 pixels, even if Value is
                // positive.
                if (value2 > 0)
                {
                    Rectangle rectProgress = new Rectangle(1, 1, value2, rectangle.Height - 2);
                    GraphicsPath pathProgress = new GraphicsPath();
                    pathProgress.AddRectangle(rectProgress);
                    SolidBrush brushProgressColor = new SolidBrush(Color.FromArgb(255, 0, 211, 40));
                    e.Graphics.FillPath(brushProgressColor, pathProgress);
                }

                // aggiunge il chiaro sopra alla barra di avanzamento
                path = new GraphicsPath();
                // The highlight is drawn whatever the progress, over the top quarter of the height
                // and inset 3 pixels from the edges.
                path.AddRectangle((new Rectangle(rectangle.X + 3, rectangle.Y + 3, rectangle.Width - 8, rectangle.Height / 4)));
                // An alpha of 89 out of 255 lets the fill show through the highlight.
                brushUp1 = new SolidBrush(Color.FromArgb(89, Color.WhiteSmoke.R, Color.WhiteSmoke.G, Color.WhiteSmoke.B));
                e.Graphics.FillPath(brushUp1, path);

                // path per evidenziare il Bordo della progress stessa
                e.Graphics.DrawPath(new System.Drawing.Pen(ForeColor), pathBackGround);

                // Scrive la percentuale al Centro della progress.
                s = percentage.ToString() + "%";
                stringFormat = new StringFormat();
                stringFormat.Alignment = StringAlignment.Center;
                stringFormat.LineAlignment = StringAlignment.Center;
                // The text is centred on both axes in the background rectangle, so it stays in the
                // middle whatever the fill width.
                e.Graphics.DrawString(s, Font, new SolidBrush(ForeColor), new Rectangle(rectangle.X, rectangle.Y, rectangle.Width, rectangle.Height), stringFormat);
            }
            catch
            {
            }
        }

    }
}
