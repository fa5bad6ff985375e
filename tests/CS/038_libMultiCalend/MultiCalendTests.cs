/*
 * Tests the multi-calendar control and its price link. One test opens the price edit form, drags
 * across days through the control's protected mouse handlers and checks that the link gets a
 * single row for the period at the price typed in the dialog. The other tests call GetIntersezione
 * with price rows to see how an existing period is split around a new one. Row aliases the link's
 * price-row type; its first two constructor values are left at 0 in every test.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using libMultiCalend;
using libMultiCalendLISTINO;
using Priradex.Data.oracle;
using Tests.MultiCalendListino;
using Xunit;
using Row = libMultiCalendLISTINO.clsListinoLinkToCalend.clsItemIdPrezzo;

namespace Tests.MultiCalend
{
    /// <summary>
    /// The calendar through 039's price link, as frmEditPrezziArticolo joins them.
    /// </summary>
    public class MultiCalendTests
    {
        /// <summary>
        /// 1 March 2024; March has 31 days, so D1.AddDays(30) is 31 March.
        /// </summary>
        static readonly DateTime D1 = new DateTime(2024, 3, 1);

        /// <summary>A left-button mouse event ("down", "move", "up") on a day of the calendar's first month.</summary>
        static void Mouse(clsMultiCalend calend, string what, DateTime day)
        {
            // MonthRect and DayRect are private and the mouse handlers protected, so all are
            // reached through reflection.
            const BindingFlags Own = BindingFlags.NonPublic | BindingFlags.Instance;
            // Index 0 is the first month shown, so the day passed in must fall in that month.
            var monthRect = (Rectangle)typeof(clsMultiCalend).GetMethod("MonthRect", Own).Invoke(calend, new object[] { 0 });
            var month = new DateTime(day.Year, day.Month, 1);
            var r = (Rectangle)typeof(clsMultiCalend).GetMethod("DayRect", Own).Invoke(calend, new object[] { monthRect, month, day });
            // The event is placed at the centre of the day's rectangle.
            var e = new MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width / 2, r.Y + r.Height / 2, 0);
            string name = what == "down" ? "OnMouseDown" : what == "move" ? "OnMouseMove" : "OnMouseUp";
            // Control's protected handler is invoked on the calendar, so the calendar's overrides
            // run as they would for a real drag.
            typeof(Control).GetMethod(name, Own).Invoke(calend, new object[] { e });
        }

        [Fact]
        public void DraggingAcrossDays_HandsThePeriodToTheLink()
        {
            var conn = new CConnectionOracle();
            conn.Open("user=evolution;password=evolution;data source=evolution");
            // The drag runs backwards, from the 12th to the 5th of the current month, and the link
            // is expected to get start 5 and end 12.
            DateTime today = DateTime.Today, from = new DateTime(today.Year, today.Month, 12), to = new DateTime(today.Year, today.Month, 5);

            // an article without a price list: the screen binds its link and loads no rows, so no day is out of range
            using (var frm = new frmEditPrezziArticolo(conn, 38001))
            {
                frm.Show();
                // DoEvents lets the shown form finish loading before its controls are searched.
                Application.DoEvents();
                // The true flag searches child controls at every depth.
                var calend = (clsMultiCalend)frm.Controls.Find("MultiCalend", true)[0];
                Mouse(calend, "down", from);
                Mouse(calend, "move", to);
                // The timer answers the dialogs that mouse-up opens, typing 7 as the price.
                using (PrezziPerPeriodoTests.Answer("7"))
                    Mouse(calend, "up", to);

                var row = Assert.Single(((clsListinoLinkToCalend)calend.MultiCalendItemsLink).ListaPrezzi);
                Assert.Equal(to, row.INIZIO_IDPREZZO);
                Assert.Equal(from, row.FINE_IDPREZZO);
                Assert.Equal(7m, row.IMPORTO);
            }
            conn.Close();
        }

        [Fact]
        public void GetIntersezione_SplitsTheExistingPeriodAroundTheNewOne()
        {
            var link = new clsListinoLinkToCalend();
            // The existing period covers 1 to 31 March at 5.
            var existing = new Row(0, 0, D1, D1.AddDays(30), 5m);

            // inside: before piece, the new segment, after piece
            var inside = new Row(0, 0, D1.AddDays(9), D1.AddDays(14), 7m);
            // The new period is 10 to 15 March at 7, giving 1 to 9 at 5, then 10 to 15 at 7, then
            // 16 to 31 at 5: the old piece ends the day before the new start and resumes the day
            // after the new end.
            var pieces = clsMultiCalend.GetIntersezione(existing, inside, link).Cast<Row>().ToList();
            Assert.Equal(new[] { "01/03-09/03 5", "10/03-15/03 7", "16/03-31/03 5" }, pieces.Select(Text));

            // over the start: no piece before
            pieces = clsMultiCalend.GetIntersezione(existing, new Row(0, 0, D1.AddDays(-5), D1.AddDays(2), 7m), link).Cast<Row>().ToList();
            Assert.Equal(new[] { "25/02-03/03 7", "04/03-31/03 5" }, pieces.Select(Text));

            // no overlap: nothing
            Assert.Empty(clsMultiCalend.GetIntersezione(existing, new Row(0, 0, D1.AddDays(31), D1.AddDays(40), 7m), link));
        }

        [Fact]
        public void GetIntersezione_KeepsAnOpenEndOpen()
        {
            var link = new clsListinoLinkToCalend();
            // An end of MinValue and one of MaxValue are both expected to behave as an open end.
            foreach (var open in new[] { DateTime.MinValue, DateTime.MaxValue })
            {
                var existing = new Row(0, 0, D1, open, 5m);
                // The new period lies 400 and 401 days after D1, beyond any finite end nearby.
                var pieces = clsMultiCalend.GetIntersezione(existing, new Row(0, 0, D1.AddDays(400), D1.AddDays(401), 7m), link).Cast<Row>().ToList();
                Assert.Equal(3, pieces.Count);
                Assert.Equal(open, pieces[2].FINE_IDPREZZO);
                // The after piece starts the day after the new end (day 401 + 1 = 402) and keeps
                // the open end.
                Assert.Equal(D1.AddDays(402), pieces[2].INIZIO_IDPREZZO);
            }
        }

        /// <summary>
        /// The amount is printed as the decimal stands, so 5m gives "5".
        /// </summary>
        static string Text(Row p) { return p.INIZIO_IDPREZZO.ToString("dd/MM") + "-" + p.FINE_IDPREZZO.ToString("dd/MM") + " " + p.IMPORTO; }
    }
}
