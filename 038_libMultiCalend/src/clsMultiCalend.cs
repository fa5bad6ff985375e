/*
 * Draws a grid of month calendars below a bar with previous and next buttons, shows for each day
 * the text the link returns, and lets the user drag across days to pick a period that is handed
 * back to the link. The control keeps the first shown month, the month count, the two selection
 * ends, the hovered day and a drag flag. Each paint clamps the view to the link's date range and
 * recomputes the whole layout from ClientSize. Mouse down starts a selection, mouse move extends
 * it, and mouse up ends it and calls SetValue. A static helper splits an existing item around a
 * new segment through the link's callbacks.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace libMultiCalend
{
    /// <summary>
    /// Calendario a più mesi legato a un iMultiCalendItemsLink: ogni giorno mostra il valore del link (GetValue),
    /// trascinando il mouse si seleziona un periodo che viene passato al link (SetValue).
    /// </summary>
    public class clsMultiCalend : UserControl
    {
        /// <summary>
        /// Both alpha values go to Color.FromArgb for the overlay fills in PaintDay, so they must
        /// stay in 0–255 or painting throws.
        /// </summary>
        public int AlphaColorSameValue { get; set; } = 50;
        public int AlphaColorSelecting { get; set; } = 80;
        public Color BackColorDaysW { get; set; } = Color.DimGray;
        public Color BackColorMonth { get; set; } = Color.DimGray;
        public Color BackColorSelected { get; set; } = Color.DodgerBlue;
        public Color BackColorValExist { get; set; } = Color.Transparent;
        public Color BackColorValExistDisable { get; set; } = Color.Transparent;
        public Color BackColorValExistSelected { get; set; } = Color.SteelBlue;
        public Color BackColorValSameValue { get; set; } = Color.SkyBlue;
        public Color BorderColorMonth { get; set; } = Color.Gold;
        public Color ColorSelecting { get; set; } = Color.Brown;
        public Color ForeColorDaysW { get; set; } = Color.White;
        public Color ForeColorDaysWDisable { get; set; } = Color.Gainsboro;
        public Color ForeColorDisabled { get; set; } = Color.LightGray;
        public Color ForeColorMonth { get; set; } = Color.White;
        public Color ForeColorSelected { get; set; } = Color.WhiteSmoke;
        public Color ForeColorValExist { get; set; } = Color.Gold;
        public Color ForeColorValExistDisabled { get; set; } = Color.DarkOrange;
        public Color ForeColorValExistSelected { get; set; } = Color.WhiteSmoke;
        public Color TopButtonsBackColor { get; set; } = Color.DimGray;
        public Color TopButtonsForeColor { get; set; } = Color.White;
        public Color TopButtonsForeColorDisable { get; set; } = Color.Black;
        public Color TopButtonsHotBackColor { get; set; } = Color.Gray;
        public Color TopButtonsHotForeColor { get; set; } = Color.Orange;
        public Color TopButtonsPressedBackColor { get; set; } = Color.DarkGray;
        public Color TopButtonsPressedForeColor { get; set; } = Color.Gold;

        private int nMonths = 1;
        private iMultiCalendItemsLink oLink = null;
        /// <summary>
        /// Always the first day of a month: it starts on day 1, and AddMonths on day 1 keeps day 1.
        /// </summary>
        private DateTime dFirstMonth = new DateTime(DateTime.Today.Year, DateTime.Today.Month, 1);
        /// <summary>
        /// The two selection ends are stored in click and drag order, not sorted, so readers order
        /// them first.
        /// </summary>
        private DateTime? dSelStart = null;
        private DateTime? dSelStop = null;
        private DateTime? dHover = null;
        private bool lSelecting = false;
        private readonly Panel pnlTop = new Panel();
        private readonly Button btnPrev = new Button();
        private readonly Button btnNext = new Button();

        public clsMultiCalend()
        {
            // Every invalidation repaints all months and days, so double buffering keeps this from
            // flickering.
            this.DoubleBuffered = true;
            pnlTop.Dock = DockStyle.Top;
            pnlTop.Height = 32;
            foreach (Button oBtn in new[] { btnPrev, btnNext })
            {
                oBtn.FlatStyle = FlatStyle.Flat;
                oBtn.FlatAppearance.BorderSize = 0;
                oBtn.Width = 48;
                // These handlers only set the text colour; the hot and pressed back colours come
                // from FlatAppearance, which ClampView sets.
                oBtn.MouseEnter += (s, e) => ((Button)s).ForeColor = TopButtonsHotForeColor;
                oBtn.MouseLeave += (s, e) => ((Button)s).ForeColor = TopButtonsForeColor;
                oBtn.MouseDown += (s, e) => ((Button)s).ForeColor = TopButtonsPressedForeColor;
                oBtn.MouseUp += (s, e) => ((Button)s).ForeColor = TopButtonsHotForeColor;
                pnlTop.Controls.Add(oBtn);
            }
            btnPrev.Text = "<";
            btnPrev.Dock = DockStyle.Left;
            // The view may move outside the link's range here; ClampView pulls it back on the next
            // paint.
            btnPrev.Click += (s, e) => { dFirstMonth = dFirstMonth.AddMonths(-1); Invalidate(); };
            btnNext.Text = ">";
            btnNext.Dock = DockStyle.Right;
            btnNext.Click += (s, e) => { dFirstMonth = dFirstMonth.AddMonths(1); Invalidate(); };
            this.Controls.Add(pnlTop);
        }

        /// <summary>
        /// Numero di mesi visualizzati
        /// </summary>
        public int Months
        {
            get { return nMonths; }
            // Zero or negative values become 1, so the layout never divides by zero rows or
            // columns.
            set { nMonths = Math.Max(1, value); Invalidate(); }
        }

        /// <summary>
        /// Link ai dati: alla variazione dei dati (DataChanged) il controllo si ridisegna
        /// </summary>
        public iMultiCalendItemsLink MultiCalendItemsLink
        {
            get { return oLink; }
            set
            {
                // Unsubscribing stops the old link from still forcing repaints of this control.
                if (oLink != null)
                    oLink.DataChanged -= Link_DataChanged;
                oLink = value;
                if (oLink != null)
                    oLink.DataChanged += Link_DataChanged;
                // A selection made against the previous link is cleared, since it no longer
                // matches the data.
                dSelStart = dSelStop = null;
                Invalidate();
            }
        }

        private void Link_DataChanged(object sender, EventArgs e)
        {
            Invalidate();
        }

        /// <summary>
        /// Without a link the whole DateTime range is allowed.
        /// </summary>
        private DateTime MinDate { get { return oLink == null ? DateTime.MinValue : oLink.MinDate().Date; } }
        private DateTime MaxDate { get { return oLink == null ? DateTime.MaxValue.Date : oLink.MaxDate().Date; } }

        /// <summary>
        /// Mantiene i mesi visualizzati dentro le date del link e aggiorna i pulsanti
        /// </summary>
        private void ClampView()
        {
            DateTime dMinMonth = new DateTime(MinDate.Year, MinDate.Month, 1);
            DateTime dMaxMonth = new DateTime(MaxDate.Year, MaxDate.Month, 1);
            // The max clamp runs before the min clamp, so when the link's range spans fewer months
            // than nMonths the first allowed month wins and later months show as disabled days;
            // with 3 months shown and last allowed month M, the first shown month is capped at M
            // minus 2.
            if (dMaxMonth.AddMonths(1 - nMonths) < dFirstMonth)
                dFirstMonth = dMaxMonth.AddMonths(1 - nMonths);
            if (dFirstMonth < dMinMonth)
                dFirstMonth = dMinMonth;
            btnPrev.Enabled = dFirstMonth > dMinMonth;
            btnNext.Enabled = dFirstMonth.AddMonths(nMonths - 1) < dMaxMonth;
            foreach (Button oBtn in new[] { btnPrev, btnNext })
            {
                oBtn.BackColor = TopButtonsBackColor;
                oBtn.FlatAppearance.MouseOverBackColor = TopButtonsHotBackColor;
                oBtn.FlatAppearance.MouseDownBackColor = TopButtonsPressedBackColor;
                // Re-enabled buttons get the normal colour back only if they still hold the
                // disabled one, so a hot colour set by hovering is not overwritten.
                if (!oBtn.Enabled)
                    oBtn.ForeColor = TopButtonsForeColorDisable;
                else if (oBtn.ForeColor == TopButtonsForeColorDisable)
                    oBtn.ForeColor = TopButtonsForeColor;
            }
            pnlTop.BackColor = TopButtonsBackColor;
        }

        /// <summary>
        /// Columns are the square root rounded up; 5 months give 3 columns, and MonthRect then gets
        /// (5 + 2) / 3 = 2 rows.
        /// </summary>
        private int Cols { get { return (int)Math.Ceiling(Math.Sqrt(nMonths)); } }

        private Rectangle MonthRect(int nIndex)
        {
            int nCols = Cols;
            int nRows = (nMonths + nCols - 1) / nCols;
            int nW = ClientSize.Width / nCols;
            // Integer division can leave a few unused pixels at the right and bottom edges.
            int nH = (ClientSize.Height - pnlTop.Height) / nRows;
            return new Rectangle((nIndex % nCols) * nW, pnlTop.Height + (nIndex / nCols) * nH, nW, nH);
        }

        /// <summary>
        /// The month title row and the weekday row each use this height, hence the 2 * HeaderHeight
        /// offsets below.
        /// </summary>
        private int HeaderHeight { get { return Font.Height + 6; } }

        /// <summary>
        /// Rettangolo della cella del giorno nel mese (griglia 7 x 6, settimana da lunedì)
        /// </summary>
        private Rectangle DayRect(Rectangle oMonth, DateTime dMonth, DateTime dDay)
        {
            // dMonth is the month's first day; DayOfWeek counts Sunday as 0, so (x + 6) % 7 makes
            // Monday 0 and gives the number of leading blank cells. A month starting Wednesday:
            // offset 2, day 10 lands in cell 11, column 4 (Friday), row 1. The largest cell is 6 +
            // 31 - 1 = 36, so 6 rows suffice.
            int nCell = (((int)dMonth.DayOfWeek + 6) % 7) + dDay.Day - 1;
            float nW = oMonth.Width / 7f;
            float nH = (oMonth.Height - 2 * HeaderHeight) / 6f;
            return new Rectangle((int)(oMonth.X + (nCell % 7) * nW), (int)(oMonth.Y + 2 * HeaderHeight + (nCell / 7) * nH), (int)nW, (int)nH);
        }

        /// <summary>
        /// Scans every day of every shown month and returns the first cell containing the point;
        /// header rows and gaps give null.
        /// </summary>
        private DateTime? DayAt(Point oPoint)
        {
            for (int i = 0; i < nMonths; i++)
            {
                DateTime dMonth = dFirstMonth.AddMonths(i);
                for (DateTime d = dMonth; d.Month == dMonth.Month; d = d.AddDays(1))
                {
                    if (DayRect(MonthRect(i), dMonth, d).Contains(oPoint))
                        return d;
                    // Stops at the last representable day because AddDays past DateTime.MaxValue
                    // throws.
                    if (d.Date == DateTime.MaxValue.Date)
                        break;
                }
            }
            return null;
        }

        private bool IsSelected(DateTime d)
        {
            if (dSelStart == null || dSelStop == null)
                return false;
            DateTime dA = dSelStart.Value < dSelStop.Value ? dSelStart.Value : dSelStop.Value;
            DateTime dB = dSelStart.Value < dSelStop.Value ? dSelStop.Value : dSelStart.Value;
            // Both ends are inclusive, whatever direction the drag went.
            return d >= dA && d <= dB;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            // Clamping here keeps the view and the button states consistent with the link's
            // current range before anything is drawn.
            ClampView();
            Graphics g = e.Graphics;
            StringFormat oCenter = new StringFormat { Alignment = StringAlignment.Center, LineAlignment = StringAlignment.Center };
            // The hovered day's value is read once so PaintDay can highlight every day carrying
            // the same text.
            string cHover = (dHover != null && oLink != null) ? oLink.GetValue(dHover.Value) : null;
            for (int i = 0; i < nMonths; i++)
            {
                DateTime dMonth = dFirstMonth.AddMonths(i);
                Rectangle oMonth = MonthRect(i);
                Rectangle oHead = new Rectangle(oMonth.X, oMonth.Y, oMonth.Width, HeaderHeight);
                using (Brush b = new SolidBrush(BackColorMonth)) g.FillRectangle(b, oHead);
                using (Brush b = new SolidBrush(ForeColorMonth)) g.DrawString(dMonth.ToString("MMMM yyyy"), Font, b, oHead, oCenter);
                float nW = oMonth.Width / 7f;
                using (Brush b = new SolidBrush(BackColorDaysW)) g.FillRectangle(b, oMonth.X, oMonth.Y + HeaderHeight, oMonth.Width, HeaderHeight);
                using (Brush b = new SolidBrush(Enabled ? ForeColorDaysW : ForeColorDaysWDisable))
                    for (int k = 0; k < 7; k++)
                        g.DrawString(System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.AbbreviatedDayNames[(k + 1) % 7], Font, b, new RectangleF(oMonth.X + k * nW, oMonth.Y + HeaderHeight, nW, HeaderHeight), oCenter);
                for (DateTime d = dMonth; d.Month == dMonth.Month; d = d.AddDays(1))
                {
                    PaintDay(g, DayRect(oMonth, dMonth, d), d, cHover, oCenter);
                    if (d.Date == DateTime.MaxValue.Date)
                        break;
                }
                // Width and height are reduced by 1 so the right and bottom border lines fall
                // inside the month rectangle.
                using (Pen p = new Pen(BorderColorMonth)) g.DrawRectangle(p, oMonth.X, oMonth.Y, oMonth.Width - 1, oMonth.Height - 1);
            }
        }

        private void PaintDay(Graphics g, Rectangle oRect, DateTime d, string cHover, StringFormat oCenter)
        {
            string cValue = oLink == null ? null : oLink.GetValue(d);
            bool lExist = !string.IsNullOrEmpty(cValue);
            // A day is invalid when the control is disabled or the day is outside the link's
            // range.
            bool lValid = Enabled && d >= MinDate && d <= MaxDate;
            bool lSelected = IsSelected(d);
            Color oBack = BackColor, oFore = ForeColor;
            // Colour priority: invalid, then selected after the drag has ended, then days with a
            // value, then the control's own colours. During a drag selected days keep normal
            // colours and get the overlay below instead.
            if (!lValid)
            {
                oBack = lExist ? BackColorValExistDisable : BackColor;
                oFore = lExist ? ForeColorValExistDisabled : ForeColorDisabled;
            }
            else if (lSelected && !lSelecting)
            {
                oBack = lExist ? BackColorValExistSelected : BackColorSelected;
                oFore = lExist ? ForeColorValExistSelected : ForeColorSelected;
            }
            else if (lExist)
            {
                oBack = BackColorValExist;
                oFore = ForeColorValExist;
            }
            // Owner means only the link draws the day; None means only the built-in drawing; any
            // other value draws the built-in cell and then calls the link's renderer on top.
            defSingleDateOwnerPaint nPaint = oLink == null ? defSingleDateOwnerPaint.None : oLink.SingleDateOwnerPaint();
            if (nPaint != defSingleDateOwnerPaint.Owner)
            {
                using (Brush b = new SolidBrush(oBack)) g.FillRectangle(b, oRect);
                using (Brush b = new SolidBrush(oFore))
                {
                    g.DrawString(d.Day.ToString(), Font, b, oRect.X + 2, oRect.Y + 2);
                    if (lExist)
                        g.DrawString(cValue, Font, b, oRect, oCenter);
                }
                // Highlights valid, unselected days whose text equals the hovered day's text; an
                // empty hovered day gives no match because cValue must be non-empty here.
                if (lExist && lValid && !lSelected && cValue == cHover)
                    using (Brush b = new SolidBrush(Color.FromArgb(AlphaColorSameValue, BackColorValSameValue))) g.FillRectangle(b, oRect);
                if (lSelecting && lSelected)
                    using (Brush b = new SolidBrush(Color.FromArgb(AlphaColorSelecting, ColorSelecting))) g.FillRectangle(b, oRect);
            }
            if (nPaint != defSingleDateOwnerPaint.None)
                oLink.SingleDateRenderer(g, oRect, d, lValid, lSelecting && lSelected);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            DateTime? d = DayAt(e.Location);
            // Only a left click on an in-range day starts a drag; both ends get the same day, so a
            // click without moving selects one day.
            if (e.Button == MouseButtons.Left && d != null && d.Value >= MinDate && d.Value <= MaxDate)
            {
                dSelStart = dSelStop = d;
                lSelecting = true;
                Invalidate();
            }
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            DateTime? d = DayAt(e.Location);
            // Days outside the range do not move the selection end, so it stays on the last valid
            // day under the pointer.
            if (lSelecting && d != null && d.Value >= MinDate && d.Value <= MaxDate)
                dSelStop = d;
            // Repaints when the hovered day changes, and on every move while dragging so the
            // overlay follows the pointer.
            if (d != dHover || lSelecting)
            {
                dHover = d;
                Invalidate();
            }
        }

        /// <summary>
        /// Fine del trascinamento: il periodo selezionato passa al link
        /// </summary>
        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            // A mouse up with no drag started, such as after a right click, changes nothing.
            if (!lSelecting)
                return;
            lSelecting = false;
            Invalidate();
            // Without a link the selection stays drawn but goes nowhere; with one, SetValue gets a
            // single inclusive segment with its ends sorted.
            if (oLink != null)
            {
                DateTime dA = dSelStart.Value < dSelStop.Value ? dSelStart.Value : dSelStop.Value;
                DateTime dB = dSelStart.Value < dSelStop.Value ? dSelStop.Value : dSelStart.Value;
                oLink.SetValue(new List<clsSegment> { new clsSegment(dA, dB) });
            }
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            // Layout is computed from ClientSize at paint time, so a repaint is all a resize
            // needs.
            Invalidate();
        }

        /// <summary>
        /// Spezza un elemento esistente con un nuovo segmento: nessuna intersezione = lista vuota, altrimenti la parte
        /// dell'esistente prima del nuovo inizio, il nuovo segmento e la parte dell'esistente dopo la nuova fine.
        /// Una data di fine a MinValue o MaxValue indica un periodo aperto.
        /// </summary>
        public static List<object> GetIntersezione(object oItem, object oNuovoSegmento, iMultiCalendItemsLink oLink)
        {
            // Both periods must hold INIZIO and FINE keys, or the dictionary indexer throws. With
            // an existing item on days 1–20 and a new segment on days 5–10, the result is a copy
            // for days 1–4, the new segment, and a copy for days 11–20.
            List<object> oPieces = new List<object>();
            Dictionary<defTipoData, DateTime> oEx = oLink.ExtractPeriodFromItem(oItem);
            Dictionary<defTipoData, DateTime> oNew = oLink.ExtractPeriodFromItem(oNuovoSegmento);
            DateTime dExStart = oEx[defTipoData.INIZIO].Date, dExStop = OpenEnd(oEx[defTipoData.FINE]);
            DateTime dNewStart = oNew[defTipoData.INIZIO].Date, dNewStop = OpenEnd(oNew[defTipoData.FINE]);
            // Segments that do not overlap return an empty list before any link callback runs.
            if (dNewStart > dExStop || dNewStop < dExStart)
                return oPieces;
            if (oLink.CheckItemIsOld(oItem))
                oLink.TodoOnOldItemWhenIntersec(oItem);
            if (dExStart < dNewStart)
                oPieces.Add(oLink.GetNewItemPerIntersezione(oItem, oEx[defTipoData.INIZIO], dNewStart.AddDays(-1)));
            oPieces.Add(oNuovoSegmento);
            // An open new end becomes DateTime.MaxValue and never passes this test, so AddDays(1)
            // cannot overflow. The right piece keeps the raw FINE value, so an open end stays
            // open.
            if (dNewStop < dExStop)
                oPieces.Add(oLink.GetNewItemPerIntersezione(oItem, dNewStop.AddDays(1), oEx[defTipoData.FINE]));
            return oPieces;
        }

        private static DateTime OpenEnd(DateTime dStop)
        {
            // A FINE whose date is DateTime.MinValue marks an open period and is treated as
            // lasting to the last representable day.
            return dStop.Date == DateTime.MinValue.Date ? DateTime.MaxValue.Date : dStop.Date;
        }
    }
}
