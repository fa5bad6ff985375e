using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using libMultiCalend;
using Xunit;

namespace Tests.MultiCalend
{
    /// <summary>
    /// A price period as a link keeps it (the calendar knows items only through the link).
    /// </summary>
    class Period
    {
        public DateTime Start, Stop;
        public string Value;
        public Period(DateTime start, DateTime stop, string value) { Start = start; Stop = stop; Value = value; }
    }

    class PeriodLink : iMultiCalendItemsLink
    {
        public List<Period> Items = new List<Period>();
        public List<clsSegment> Received;
        public event EventHandler DataChanged;
        public DateTime MinDate() { return DateTime.MinValue; }
        public DateTime MaxDate() { return DateTime.MaxValue; }
        public string GetValue(DateTime d) { return Items.Where(p => d >= p.Start && d <= p.Stop).Select(p => p.Value).FirstOrDefault() ?? ""; }
        public void SetValue(List<clsSegment> oPeriods) { Received = oPeriods; DataChanged?.Invoke(this, new clsMultiCalendItemsLinkEventArgs(this)); }
        public bool Load() { return true; }
        public bool Save() { return true; }
        public Dictionary<defTipoData, DateTime> ExtractPeriodFromItem(object item)
        {
            var p = (Period)item;
            return new Dictionary<defTipoData, DateTime> { { defTipoData.INIZIO, p.Start }, { defTipoData.FINE, p.Stop } };
        }
        public bool CheckItemsEqual(object a, object b) { return ((Period)a).Value == ((Period)b).Value; }
        public defTipoEnabled CheckItemsEnabled(object a) { return defTipoEnabled.ENTRAMBI; }
        public bool CheckItemIsOld(object o) { return true; }
        public object GetNewItemPerIntersezione(object value, DateTime dStart, DateTime dStop) { return new Period(dStart, dStop, ((Period)value).Value); }
        public void TodoOnOldItemWhenIntersec(object o) { }
        public void SetDataFineItemPerIntersezione(object o, DateTime dStop) { ((Period)o).Stop = dStop; }
        public List<object> GetAllDataList() { return Items.Cast<object>().ToList(); }
        public defSingleDateOwnerPaint SingleDateOwnerPaint() { return defSingleDateOwnerPaint.NESSUNO; }
        public void SingleDateRenderer(Graphics g, RectangleF r, DateTime d, bool valid, bool selecting) { }
    }

    class Calend : clsMultiCalend
    {
        public void Mouse(string what, DateTime day)
        {
            var monthRect = (Rectangle)typeof(clsMultiCalend).GetMethod("MonthRect", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(this, new object[] { 0 });
            var month = new DateTime(day.Year, day.Month, 1);
            var r = (Rectangle)typeof(clsMultiCalend).GetMethod("DayRect", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(this, new object[] { monthRect, month, day });
            var e = new MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width / 2, r.Y + r.Height / 2, 0);
            if (what == "down") OnMouseDown(e); else if (what == "move") OnMouseMove(e); else OnMouseUp(e);
        }
    }

    public class MultiCalendTests
    {
        static readonly DateTime D1 = new DateTime(2024, 3, 1);

        [Fact]
        public void DraggingAcrossDays_HandsThePeriodToTheLink()
        {
            var link = new PeriodLink();
            var calend = new Calend { Size = new Size(696, 657), Months = 1, MultiCalendItemsLink = link };
            DateTime today = DateTime.Today, from = new DateTime(today.Year, today.Month, 12), to = new DateTime(today.Year, today.Month, 5);

            calend.Mouse("down", from);
            calend.Mouse("move", to);
            calend.Mouse("up", to);

            var segment = Assert.Single(link.Received);
            Assert.Equal(to, segment.Start);
            Assert.Equal(from, segment.Stop);
        }

        [Fact]
        public void GetIntersezione_SplitsTheExistingPeriodAroundTheNewOne()
        {
            var link = new PeriodLink();
            var existing = new Period(D1, D1.AddDays(30), "5");

            // inside: before piece, the new segment, after piece
            var inside = new Period(D1.AddDays(9), D1.AddDays(14), "7");
            var pieces = clsMultiCalend.GetIntersezione(existing, inside, link).Cast<Period>().ToList();
            Assert.Equal(new[] { "01/03-09/03 5", "10/03-15/03 7", "16/03-31/03 5" }, pieces.Select(Text));

            // over the start: no piece before
            pieces = clsMultiCalend.GetIntersezione(existing, new Period(D1.AddDays(-5), D1.AddDays(2), "7"), link).Cast<Period>().ToList();
            Assert.Equal(new[] { "25/02-03/03 7", "04/03-31/03 5" }, pieces.Select(Text));

            // no overlap: nothing
            Assert.Empty(clsMultiCalend.GetIntersezione(existing, new Period(D1.AddDays(31), D1.AddDays(40), "7"), link));
        }

        [Fact]
        public void GetIntersezione_KeepsAnOpenEndOpen()
        {
            var link = new PeriodLink();
            foreach (var open in new[] { DateTime.MinValue, DateTime.MaxValue })
            {
                var existing = new Period(D1, open, "5");
                var pieces = clsMultiCalend.GetIntersezione(existing, new Period(D1.AddDays(400), D1.AddDays(401), "7"), link).Cast<Period>().ToList();
                Assert.Equal(3, pieces.Count);
                Assert.Equal(open, pieces[2].Stop);
                Assert.Equal(D1.AddDays(402), pieces[2].Start);
            }
        }

        static string Text(Period p) { return p.Start.ToString("dd/MM") + "-" + p.Stop.ToString("dd/MM") + " " + p.Value; }
    }
}
