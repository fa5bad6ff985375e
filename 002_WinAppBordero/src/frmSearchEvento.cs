/*
 * Lists the events passed in, one row each with date and time, CodiceLocale and TitoloEvento,
 * keeping each event object in its row's Tag. A double click and OK both go through Choose, which
 * does nothing without a selected row and otherwise stores that row's event and sets DialogResult
 * to OK, closing the modal dialog.
 */
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace WinAppBordero
{
    /// <summary>
    /// Picks one of the events found: a double click or OK on a row returns OK with
    /// EventoSelezionato set.
    /// </summary>
    public class frmSearchEvento : Form
    {
        /// <summary>
        /// With MultiSelect off SelectedItems holds at most one row, so Choose reads index 0;
        /// HideSelection off keeps the row highlighted while focus is on the buttons.
        /// </summary>
        private readonly ListView lvEventi = new ListView { Dock = DockStyle.Fill, View = View.Details, FullRowSelect = true, MultiSelect = false, HideSelection = false };

        public libBordero.Bordero.clsSearchSingoloEvento EventoSelezionato { get; private set; }

        public frmSearchEvento(List<libBordero.Bordero.clsSearchSingoloEvento> eventi)
        {
            Text = "Seleziona un evento";
            Font = new Font("Calibri", 11, FontStyle.Regular);
            StartPosition = FormStartPosition.CenterScreen;
            Size = new Size(640, 420);
            lvEventi.Columns.Add("Data/Ora", 170);
            lvEventi.Columns.Add("Codice Locale", 130);
            lvEventi.Columns.Add("Titolo", 300);
            foreach (var evento in eventi)
            {
                // Tag carries the event itself, so Choose returns it without any lookup.
                var row = new ListViewItem(new[] { evento.DataOraEvento.ToString("dd/MM/yyyy HH:mm"), evento.CodiceLocale, evento.TitoloEvento }) { Tag = evento };
                lvEventi.Items.Add(row);
            }
            lvEventi.DoubleClick += (s, e) => Choose();

            var buttons = new FlowLayoutPanel { Dock = DockStyle.Bottom, FlowDirection = FlowDirection.RightToLeft, Height = 44 };
            var btnAbort = new Button { Text = "Annulla", DialogResult = DialogResult.Cancel, Size = new Size(110, 34) };
            var btnOk = new Button { Text = "OK", Size = new Size(110, 34) };
            btnOk.Click += (s, e) => Choose();
            buttons.Controls.Add(btnAbort);
            buttons.Controls.Add(btnOk);
            Controls.Add(lvEventi);
            Controls.Add(buttons);
            CancelButton = btnAbort;
        }

        private void Choose()
        {
            // With no row selected, OK and double click leave the dialog open and
            // EventoSelezionato unchanged.
            if (lvEventi.SelectedItems.Count == 0) return;
            EventoSelezionato = (libBordero.Bordero.clsSearchSingoloEvento)lvEventi.SelectedItems[0].Tag;
            DialogResult = DialogResult.OK;
        }
    }
}
