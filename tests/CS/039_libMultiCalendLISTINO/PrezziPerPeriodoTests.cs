using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using libMultiCalend;
using libMultiCalendLISTINO;
using Priradex.Data;
using Priradex.Data.oracle;
using Xunit;

namespace Tests.MultiCalendListino
{
    /// <summary>
    /// Prices per period (012's menu opens frmEditPrezziArticolo): a period dragged on the calendar reaches the link's
    /// SetValue, which asks the VAT rate (only while none is known) and the price, splits the rows it covers and
    /// saves them in one transaction. A timer answers the dialogs as the user would.
    /// </summary>
    public class PrezziPerPeriodoTests
    {
        const long IdArticolo = 39001, IdListino = 39001;

        /// <summary>Answers the price job's dialogs: the first VAT rate, the given price, Yes to each confirmation.</summary>
        internal static Timer Answer(string price) => Dialogs.Answer(f =>
            f.GetType().Name == "MessageBoxForm" ? () => f.DialogResult = DialogResult.Yes
            : f.GetType().Name == "frmGetIva" ? () => { Dialogs.Find<ComboBox>(f).SelectedIndex = 0; Conferma(f).PerformClick(); }
            : f.GetType().Name == "frmSetValue" ? () => { Dialogs.Find<TextBox>(f).Text = price; Conferma(f).PerformClick(); }
            : (Action)null);

        static Button Conferma(Form f) => f.Controls.Cast<Control>().SelectMany(p => p.Controls.OfType<Button>()).First(b => b.Text == "Conferma");

        static string Price(decimal n) => n.ToString("#,##0.00") + " €";

        static clsListinoLinkToCalend Link(IConnection conn)
        {
            var link = new clsListinoLinkToCalend { Connection = conn, IDARTICOLO = IdArticolo, IDLISTINO = IdListino };
            Assert.True(link.Load());
            return link;
        }

        [Fact]
        public void PricesSetForAPeriodAreSavedSplitAndReadBack()
        {
            var conn = new CConnectionOracle();
            conn.Open("user=evolution;password=evolution;data source=evolution");
            var pars = new clsParameters(":pID", IdArticolo);
            conn.ExecuteNonQuery("delete from LISTINO where IDLISTINO = :pID", pars, false);
            conn.ExecuteNonQuery("delete from LISTINI_ARTICOLI where IDLISTINO = :pID", pars, false);
            conn.ExecuteNonQuery("delete from ARTICOLI where IDARTICOLO = :pID", pars, false);
            conn.ExecuteNonQuery("insert into ARTICOLI (IDARTICOLO, CODICE, DESCR, NOME, IDCATEGORIA, IDUDM, SCALA_UDM) values (:pID, 'T039', 'Popcorn', 'POPCORN MEDIO', 0, 1, 0)", pars, false);
            conn.ExecuteNonQuery("insert into LISTINI_ARTICOLI (IDLISTINO, IDARTICOLO, IDANAGRAFICA, IDTIPO_LISTINO, IDVARIANTE, IDVALUTA) values (:pID, :pID, 0, 0, 0, 'EUR')", pars, false);
            conn.ExecuteNonQuery("commit", false);
            DateTime d0 = DateTime.Today.AddDays(10);

            // no price yet: the rate is asked, then the price for ten days
            var link = Link(conn);
            Assert.Null(link.GetValue(d0));
            using (Answer("12"))
                link.SetValue(new List<clsSegment> { new clsSegment(d0, d0.AddDays(9)) });
            Assert.True(link.Save());

            // the saved row gives the rate: only the price is asked; two days in the middle get another price
            link = Link(conn);
            Assert.Equal(Price(12), link.GetValue(d0.AddDays(3)));
            using (Answer("20"))
                link.SetValue(new List<clsSegment> { new clsSegment(d0.AddDays(3), d0.AddDays(4)) });
            Assert.True(link.Save());

            link = Link(conn);
            Assert.Equal(new[] { Price(12), Price(12), Price(20), Price(20), Price(12), Price(12) },
                new[] { 0, 2, 3, 4, 5, 9 }.Select(n => link.GetValue(d0.AddDays(n))));
            Assert.Null(link.GetValue(d0.AddDays(10)));
            Assert.Equal(3, link.ListaPrezzi.Count);

            // the first row is deleted logically; VAT is taken out of the gross price at the rate's decimals (22%)
            var rs = (IRecordSet)conn.ExecuteQuery("select IDSTATO, IMPORTO, IMPONIBILE, VAL_IVA, IDIVA from LISTINO where IDLISTINO = :pID order by IDPREZZO", pars);
            Assert.Equal(4m, rs.RecordCount);
            Assert.Equal(1m, rs.Fields("IDSTATO").Value);
            Assert.Equal(9.84m, rs.Fields("IMPONIBILE").Value);
            Assert.Equal(2.16m, rs.Fields("VAL_IVA").Value);
            Assert.Equal(1m, rs.Fields("IDIVA").Value);

            // the screen 012 opens shows the article and lists the live rows
            using (var frm = new frmEditPrezziArticolo(conn, IdArticolo))
            {
                frm.Show();
                Application.DoEvents();
                Assert.EndsWith("POPCORN MEDIO", frm.Controls.Find("btnTitle", true)[0].Text.TrimEnd());
                Assert.Equal(3, ((ListBox)frm.Controls.Find("lstBoxVariazioni", true)[0]).Items.Count);
            }
            conn.Close();
        }
    }
}
