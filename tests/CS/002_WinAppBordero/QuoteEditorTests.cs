using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Priradex.Data.oracle;
using WinAppBordero;
using Xunit;

namespace Tests.Bordero
{
    /// <summary>
    /// The main window as Program starts it: Carica on an IdUxc without settings, Nuova quota (Altra quota) opens the
    /// quota's rule editor; two rules added, the first made a fixed value of 5 through its cell dialogs, the second
    /// removed; Salva stores the first as edited and only it. A timer answers the dialogs as the user would.
    /// </summary>
    public class QuoteEditorTests
    {
        const long IdUxc = 9002;

        /// <summary>Answers message boxes with OK, a menu (by its title) with the button of its choice and a data dialog
        /// (by its title) with its value.</summary>
        static Timer Answer(Dictionary<string, string> choices, Dictionary<string, string> values) => Dialogs.Answer(f =>
            f.GetType().Name == "MessageBoxForm" ? () => f.DialogResult = DialogResult.OK
            : f is frmGetGenericData && values.TryGetValue(f.Text, out string value)
                ? () => { Dialogs.Find<TextBox>(f).Text = value; Dialogs.Find<Button>(f, b => b.Text == "OK").PerformClick(); }
            : !(f is frmGetGenericData) && choices.TryGetValue(f.Text, out string choice)
                ? () => Dialogs.Find<clsButtonBase>(f, b => b.Text == choice).PerformClick()
            : (Action)null);

        /// <summary>A click on a cell of the rule grid, as the grid raises it.</summary>
        static void ClickCell(DataGridView grid, int row, string property)
        {
            grid.CurrentCell = grid.Rows[row].Cells[grid.Columns.Cast<DataGridViewColumn>().First(c => c.DataPropertyName == property).Index];
            typeof(DataGridView).GetMethod("OnCellClick", BindingFlags.Instance | BindingFlags.NonPublic)
                .Invoke(grid, new object[] { new DataGridViewCellEventArgs(grid.CurrentCell.ColumnIndex, row) });
        }

        [Fact]
        public void NewQuotaRulesAreEditedAndSaved()
        {
            var conn = new CConnectionOracle();
            conn.Open("user=wtic;password=wtic;data source=wtic");
            string quote = "(select IDQUOTA from BORD_QUOTE where IDUXC = " + IdUxc + ")";
            foreach (string table in new[] { "BORD_QUOTE_ALTRO", "BORD_QUOTE_DEM", "BORD_QUOTE_TE", "BORD_QUOTE_SPETINTRA" })
                conn.ExecuteNonQuery("delete from " + table + " where IDQUOTA in " + quote, true);
            conn.ExecuteNonQuery("delete from BORD_QUOTE where IDUXC = " + IdUxc, true);
            conn.ExecuteNonQuery("delete from BORD_PROPRIETA where IDUXC = " + IdUxc, true);

            var tmr = Answer(new Dictionary<string, string> { { "Nuova quota", "Altra quota" }, { "Calcola % o applica valore fisso", "Fisso" } },
                new Dictionary<string, string> { { "Nuova quota", "Diritti test" }, { "ValoreFisso", "5" } });
            try
            {
                using (var frm = new frmStartBordero())
                {
                    frm.Show();
                    Dialogs.Find<NumericUpDown>(frm, n => n.Maximum == 999999).Value = IdUxc;
                    Dialogs.Find<clsButtonBase>(frm, b => b.Text == "Carica").PerformClick();
                    Dialogs.Find<clsButtonBase>(frm, b => b.Text == "Nuova quota").PerformClick();

                    var editor = Dialogs.Find<usrRigheQuote>(frm);
                    var add = Dialogs.Find<clsButtonBase>(editor, b => b.Name == "btnAdd");
                    add.PerformClick();
                    add.PerformClick();
                    var grid = Dialogs.Find<DataGridView>(editor);
                    Assert.Equal(2, grid.Rows.Count);
                    ClickCell(grid, 0, "TipoCalcolo");
                    ClickCell(grid, 0, "ValoreFisso");
                    ClickCell(grid, 1, "Riga");
                    Dialogs.Find<clsButtonBase>(editor, b => b.Name == "btnDel").PerformClick();
                    Dialogs.Find<clsButtonBase>(frm, b => b.Text == "Salva").PerformClick();
                }
            }
            finally
            {
                tmr.Stop();
            }

            var rows = conn.ExecuteQuery("select RIGA_QUOTA, TIPO_CALCOLO, VALORE_FISSO from BORD_QUOTE_ALTRO where IDQUOTA in " + quote);
            Assert.Single(rows.Rows);
            Assert.Equal(1m, rows.Rows[0]["RIGA_QUOTA"]);
            Assert.Equal("F", rows.Rows[0]["TIPO_CALCOLO"]);
            Assert.Equal(5m, rows.Rows[0]["VALORE_FISSO"]);
            conn.Close();
        }
    }
}
