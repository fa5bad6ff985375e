// Stand-in for Microsoft.Office.Interop.Excel: ranges of cells with their values and looks (font, alignment,
// number format, borders, merges, widths), read from and written to the NPOI sheet behind them.
using System;
using System.Globalization;
using NPOI.SS.UserModel;
using NPOI.SS.Util;

namespace Microsoft.Office.Interop.Excel
{
    /// <summary>
    /// Ranges are bare row and column bounds over one NPOI sheet, made anew on each access; several
    /// Excel settings are write-only here or fall back to a default.
    /// </summary>
    internal enum RangeKind { Cells, Rows, Columns }

    public class Range
    {
        internal readonly _Worksheet Ws;
        internal readonly int R1, C1, R2, C2; // 0-based, inclusive
        internal readonly RangeKind Kind;

        internal Range(_Worksheet ws, int r1, int c1, int r2, int c2, RangeKind kind)
        {
            Ws = ws;
            R1 = r1; C1 = c1; R2 = r2; C2 = c2;
            Kind = kind;
        }

        internal static bool IsMissing(object o) => o == null || o is System.Reflection.Missing;

        /// <summary>
        /// A cell (row, column 1-based within the range), a row of Rows or a column of Columns; setting it sets its
        /// value. Typed dynamic, as the embedded interop types give it.
        /// </summary>
        public dynamic this[object RowIndex, object ColumnIndex = null]
        {
            get => At(RowIndex, ColumnIndex);
            set => At(RowIndex, ColumnIndex).Value2 = (object)value;
        }

        private Range At(object RowIndex, object ColumnIndex)
        {
            int i = Convert.ToInt32(RowIndex) - 1;
            if (Kind == RangeKind.Rows)
                return new Range(Ws, R1 + i, C1, R1 + i, C2, RangeKind.Rows);
            if (Kind == RangeKind.Columns)
                return new Range(Ws, R1, C1 + i, R2, C1 + i, RangeKind.Columns);
            if (IsMissing(ColumnIndex))
            {
                int w = C2 - C1 + 1;
                return new Range(Ws, R1 + i / w, C1 + i % w, R1 + i / w, C1 + i % w, RangeKind.Cells);
            }
            int r = R1 + i, c = C1 + Convert.ToInt32(ColumnIndex) - 1;
            return new Range(Ws, r, c, r, c, RangeKind.Cells);
        }

        /// <summary>The range spanning Cell1 and Cell2: ranges, or A1 addresses taken within this range.</summary>
        public Range get_Range(object Cell1, object Cell2 = null)
        {
            Range a = Resolve(Cell1), b = IsMissing(Cell2) ? a : Resolve(Cell2);
            return new Range(Ws, Math.Min(a.R1, b.R1), Math.Min(a.C1, b.C1), Math.Max(a.R2, b.R2), Math.Max(a.C2, b.C2), RangeKind.Cells);
        }

        private Range Resolve(object cell)
        {
            if (cell is Range r)
                return r;
            CellRangeAddress a = CellRangeAddress.ValueOf(cell.ToString());
            return new Range(Ws, R1 + a.FirstRow, C1 + a.FirstColumn, R1 + a.LastRow, C1 + a.LastColumn, RangeKind.Cells);
        }

        public int Count => Kind == RangeKind.Rows ? R2 - R1 + 1 : Kind == RangeKind.Columns ? C2 - C1 + 1 : (R2 - R1 + 1) * (C2 - C1 + 1);
        public Range Cells => new Range(Ws, R1, C1, R2, C2, RangeKind.Cells);
        public Range Rows => new Range(Ws, R1, C1, R2, C2, RangeKind.Rows);
        public Range Columns => new Range(Ws, R1, C1, R2, C2, RangeKind.Columns);
        public Range EntireRow => new Range(Ws, R1, 0, R2, Ws.MaxCols - 1, RangeKind.Rows);

        /// <summary>One cell's value (double for numbers and dates, string, bool, null when empty), else a 1-based object[,].</summary>
        public object Value2
        {
            get
            {
                if (R1 == R2 && C1 == C2)
                    return CellValue(R1, C1);
                Array a = Array.CreateInstance(typeof(object), new[] { R2 - R1 + 1, C2 - C1 + 1 }, new[] { 1, 1 });
                for (int r = R1; r <= R2; r++)
                    for (int c = C1; c <= C2; c++)
                        a.SetValue(CellValue(r, c), r - R1 + 1, c - C1 + 1);
                return a;
            }
            set
            {
                Array a = value as Array;
                for (int r = R1; r <= R2; r++)
                    for (int c = C1; c <= C2; c++)
                    {
                        if (a == null || a.Rank != 2)
                            SetCell(r, c, value);
                        else
                        {
                            int i = a.GetLowerBound(0) + r - R1, j = a.GetLowerBound(1) + c - C1;
                            if (i <= a.GetUpperBound(0) && j <= a.GetUpperBound(1))
                                SetCell(r, c, a.GetValue(i, j));
                            else
                                Ws.GetCell(r, c).SetCellErrorValue(FormulaError.NA.Code); // Excel fills #N/A past the array
                        }
                    }
            }
        }

        private object CellValue(int r, int c)
        {
            ICell cell = Ws.Sheet.GetRow(r)?.GetCell(c);
            if (cell == null)
                return null;
            switch (cell.CellType == CellType.Formula ? cell.CachedFormulaResultType : cell.CellType)
            {
                case CellType.Numeric: return cell.NumericCellValue;
                case CellType.String: return cell.StringCellValue;
                case CellType.Boolean: return cell.BooleanCellValue;
                case CellType.Error: return unchecked((int)0x800A0000) + 2000 + cell.ErrorCellValue; // Excel's CVErr code
                default: return null;
            }
        }

        /// <summary>As Excel takes a value: numbers and dates as numbers, text that reads as a number as a number unless the cell is formatted as text ("@").</summary>
        private void SetCell(int r, int c, object v)
        {
            ICell cell = Ws.GetCell(r, c);
            if (v == null || v is DBNull || v is System.Reflection.Missing || (v is string e && e.Length == 0))
                cell.SetBlank();
            else if (v is bool b)
                cell.SetCellValue(b);
            else if (v is DateTime d)
            {
                cell.SetCellValue(d);
                if (cell.CellStyle.DataFormat == 0)
                    Restyle(cell, k => k.Format = 14); // a General cell takes a date format
            }
            else if (v is string s)
            {
                if (cell.CellStyle.GetDataFormatString() != "@" && double.TryParse(s, NumberStyles.Float, CultureInfo.CurrentCulture, out double n))
                    cell.SetCellValue(n);
                else
                    cell.SetCellValue(s);
            }
            else if (v is IConvertible cv && cv.GetTypeCode() >= TypeCode.SByte && cv.GetTypeCode() <= TypeCode.Decimal)
                cell.SetCellValue(Convert.ToDouble(v));
            else
                cell.SetCellValue(v.ToString());
        }

        private void Restyle(ICell cell, Action<StyleKey> change)
        {
            StyleKey k = StyleKey.Of(cell.CellStyle);
            change(k);
            cell.CellStyle = Ws.Parent.Style(k);
        }

        /// <summary>Changes the look of every cell of the range; a whole row or column only as far as the sheet is used.</summary>
        internal void Restyle(Action<StyleKey, int, int> change)
        {
            // A whole row or column is restyled only as far as the used area, so cells written
            // later keep the default look, whereas Excel formats the whole row or column.
            int r2 = R1 == 0 && R2 == Ws.MaxRows - 1 ? Math.Min(R2, Ws.Sheet.LastRowNum) : R2;
            int c2 = C1 == 0 && C2 == Ws.MaxCols - 1 ? Ws.LastCol() : C2;
            for (int r = R1; r <= r2; r++)
                for (int c = C1; c <= c2; c++)
                    Restyle(Ws.GetCell(r, c), k => change(k, r, c));
        }

        public Font Font => new Font(this);
        public Borders Borders => new Borders(this);

        public object NumberFormat
        {
            set
            {
                short f = Ws.Parent.Book.CreateDataFormat().GetFormat(value.ToString());
                Restyle((k, r, c) => k.Format = f);
            }
        }

        public object HorizontalAlignment
        {
            set
            {
                int v = Convert.ToInt32(value);
                // Only center, left and right are mapped; Excel's other alignments, such as
                // justify, become General here.
                NPOI.SS.UserModel.HorizontalAlignment a = v == (int)XlHAlign.xlHAlignCenter ? NPOI.SS.UserModel.HorizontalAlignment.Center
                    : v == (int)XlHAlign.xlHAlignLeft ? NPOI.SS.UserModel.HorizontalAlignment.Left
                    : v == (int)XlHAlign.xlHAlignRight ? NPOI.SS.UserModel.HorizontalAlignment.Right : NPOI.SS.UserModel.HorizontalAlignment.General;
                Restyle((k, r, c) => k.HA = a);
            }
        }

        public object VerticalAlignment
        {
            set
            {
                // Every value but Distributed becomes Bottom, so Excel's top and center alignments
                // are lost.
                NPOI.SS.UserModel.VerticalAlignment a = Convert.ToInt32(value) == (int)XlVAlign.xlVAlignDistributed
                    ? NPOI.SS.UserModel.VerticalAlignment.Distributed : NPOI.SS.UserModel.VerticalAlignment.Bottom;
                Restyle((k, r, c) => k.VA = a);
            }
        }

        public object WrapText { set { bool w = Convert.ToBoolean(value); Restyle((k, r, c) => k.Wrap = w); } }
        public object Locked { set { bool l = Convert.ToBoolean(value); Restyle((k, r, c) => k.Locked = l); } }

        /// <summary>In characters, as Excel takes it.</summary>
        public object ColumnWidth
        {
            set
            {
                int w = (int)Math.Round(Math.Min(255, Convert.ToDouble(value)) * 256);
                for (int c = C1; c <= C2; c++)
                    Ws.Sheet.SetColumnWidth(c, w);
            }
        }

        /// <summary>Merges the range; merged areas it touches join it, and only the upper-left value stays.</summary>
        public void Merge(object Across = null)
        {
            // Across is ignored and the range merges as one area; Excel with Across true merges
            // each row separately.
            int r1 = R1, c1 = C1, r2 = R2, c2 = C2;
            for (bool grown = true; grown;)
            {
                grown = false;
                for (int i = Ws.Sheet.NumMergedRegions - 1; i >= 0; i--)
                {
                    CellRangeAddress m = Ws.Sheet.GetMergedRegion(i);
                    if (m.FirstRow <= r2 && m.LastRow >= r1 && m.FirstColumn <= c2 && m.LastColumn >= c1)
                    {
                        r1 = Math.Min(r1, m.FirstRow); r2 = Math.Max(r2, m.LastRow);
                        c1 = Math.Min(c1, m.FirstColumn); c2 = Math.Max(c2, m.LastColumn);
                        Ws.Sheet.RemoveMergedRegion(i);
                        grown = true;
                    }
                }
            }
            if (r1 == r2 && c1 == c2)
                return;
            for (int r = r1; r <= r2; r++)
                for (int c = c1; c <= c2; c++)
                    if (r != r1 || c != c1)
                        Ws.Sheet.GetRow(r)?.GetCell(c)?.SetBlank();
            Ws.Sheet.AddMergedRegion(new CellRangeAddress(r1, r2, c1, c2));
        }

        public object BorderAround(object LineStyle, XlBorderWeight Weight, XlColorIndex ColorIndex, object Color = null)
        {
            // ColorIndex and Color are ignored here, while Excel colours the border.
            BorderStyle s = Border.Map(LineStyle, Weight);
            Restyle((k, r, c) =>
            {
                if (r == R1) k.T = s;
                if (r == R2) k.B = s;
                if (c == C1) k.L = s;
                if (c == C2) k.R = s;
            });
            return true;
        }

        /// <summary>Fits each column to the longest text it shows within the range.</summary>
        public object AutoFit()
        {
            var fmt = new DataFormatter();
            // Width comes from the character count plus two, regardless of font, where Excel
            // measures the text as drawn; a Rows range fits columns here, while Excel fits row
            // heights.
            int r2 = R1 == 0 && R2 == Ws.MaxRows - 1 ? Math.Min(R2, Ws.Sheet.LastRowNum) : R2;
            int c2 = C1 == 0 && C2 == Ws.MaxCols - 1 ? Ws.LastCol() : C2;
            for (int c = C1; c <= c2; c++)
            {
                int w = 0;
                for (int r = R1; r <= r2; r++)
                    w = Math.Max(w, fmt.FormatCellValue(Ws.Sheet.GetRow(r)?.GetCell(c)).Length);
                if (w > 0)
                    Ws.Sheet.SetColumnWidth(c, Math.Min(255, w + 2) * 256);
            }
            return true;
        }
    }

    public class Font
    {
        private readonly Range range;
        internal Font(Range range) { this.range = range; }

        public object Name { set => Change((f, k) => range.Ws.Parent.FontLike(f, value.ToString(), f.FontHeightInPoints, f.IsBold)); }
        public object Size { set => Change((f, k) => range.Ws.Parent.FontLike(f, f.FontName, Convert.ToDouble(value), f.IsBold)); }
        public object Bold { set => Change((f, k) => range.Ws.Parent.FontLike(f, f.FontName, f.FontHeightInPoints, Convert.ToBoolean(value))); }

        private void Change(Func<IFont, StyleKey, short> font) =>
            range.Restyle((k, r, c) => k.Font = font(range.Ws.Parent.Book.GetFontAt(k.Font), k));
    }

    public class Borders
    {
        private readonly Range range;
        internal Borders(Range range) { this.range = range; }

        /// <summary>Every edge of every cell of the range.</summary>
        public object LineStyle
        {
            set
            {
                BorderStyle s = Border.Map(value, XlBorderWeight.xlThin);
                range.Restyle((k, r, c) => { k.T = s; k.B = s; k.L = s; k.R = s; });
            }
        }

        public Border this[XlBordersIndex Index] => new Border(range, Index);
    }

    public class Border
    {
        private readonly Range range;
        private readonly XlBordersIndex index;
        internal Border(Range range, XlBordersIndex index) { this.range = range; this.index = index; }

        internal static BorderStyle Map(object lineStyle, XlBorderWeight weight)
        {
            int v = Convert.ToInt32(lineStyle);
            // Only double and continuous lines are known, so Excel's dashed and dotted styles give
            // no border, and a weight other than medium gives a thin line.
            if (v == (int)XlLineStyle.xlDouble)
                return BorderStyle.Double;
            if (v == (int)XlLineStyle.xlContinuous)
                return weight == XlBorderWeight.xlMedium ? BorderStyle.Medium : BorderStyle.Thin;
            return BorderStyle.None;
        }

        public object LineStyle { set { BorderStyle s = Map(value, XlBorderWeight.xlThin); Edge((k, e) => k.SetEdge(e, s)); } }

        /// <summary>Excel's palette index (1-56), or automatic.</summary>
        public object ColorIndex
        {
            set
            {
                int v = Convert.ToInt32(value);
                short color = v == (int)XlColorIndex.xlColorIndexAutomatic ? IndexedColors.Automatic.Index : (short)(v + 7);
                Edge((k, e) => k.SetEdgeColor(e, color));
            }
        }

        private void Edge(Action<StyleKey, XlBordersIndex> change) => range.Restyle((k, r, c) =>
        {
            if ((index == XlBordersIndex.xlEdgeTop && r == range.R1) || (index == XlBordersIndex.xlEdgeBottom && r == range.R2)
                || (index == XlBordersIndex.xlEdgeLeft && c == range.C1) || (index == XlBordersIndex.xlEdgeRight && c == range.C2))
                change(k, index);
        });
    }

    /// <summary>The look of a cell, as the key of the shared cell style that gives it.</summary>
    internal class StyleKey
    {
        public short Format, Font;
        public HorizontalAlignment HA;
        public VerticalAlignment VA;
        public bool Wrap, Locked;
        public BorderStyle T, B, L, R;
        public short TC, BC, LC, RC;

        public static StyleKey Of(ICellStyle s) => new StyleKey
        {
            Format = s.DataFormat, Font = (short)s.FontIndex, HA = s.Alignment, VA = s.VerticalAlignment, Wrap = s.WrapText, Locked = s.IsLocked,
            T = s.BorderTop, B = s.BorderBottom, L = s.BorderLeft, R = s.BorderRight,
            TC = s.TopBorderColor, BC = s.BottomBorderColor, LC = s.LeftBorderColor, RC = s.RightBorderColor,
        };

        public void SetEdge(XlBordersIndex e, BorderStyle s)
        {
            if (e == XlBordersIndex.xlEdgeTop) T = s;
            else if (e == XlBordersIndex.xlEdgeBottom) B = s;
            else if (e == XlBordersIndex.xlEdgeLeft) L = s;
            else R = s;
        }

        public void SetEdgeColor(XlBordersIndex e, short color)
        {
            if (e == XlBordersIndex.xlEdgeTop) TC = color;
            else if (e == XlBordersIndex.xlEdgeBottom) BC = color;
            else if (e == XlBordersIndex.xlEdgeLeft) LC = color;
            else RC = color;
        }

        public void ApplyTo(ICellStyle s, IWorkbook book)
        {
            s.DataFormat = Format;
            s.SetFont(book.GetFontAt(Font));
            s.Alignment = HA;
            s.VerticalAlignment = VA;
            s.WrapText = Wrap;
            s.IsLocked = Locked;
            s.BorderTop = T; s.BorderBottom = B; s.BorderLeft = L; s.BorderRight = R;
            s.TopBorderColor = TC; s.BottomBorderColor = BC; s.LeftBorderColor = LC; s.RightBorderColor = RC;
        }

        public override string ToString() => string.Join("|", Format, Font, HA, VA, Wrap, Locked, T, B, L, R, TC, BC, LC, RC);
    }
}
