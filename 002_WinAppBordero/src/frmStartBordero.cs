/*
 * Main window that holds one clsBordQuoteConfig in the config field and shows it through the
 * Configurazione property: its setter copies the general flags into the top bar and fills the
 * quota list, its getter copies the bar back into the object before returning it. Carica and Salva
 * go through the connection named in the text box and the IdUxc number, Importa and Esporta
 * through a file, and NuovaQuota and EliminaQuota change the lists in place, then reassign
 * Configurazione to rebuild the list. Selecting a quota hosts a new usrRigheQuote for it on the
 * right panel. BorderoPdf does not use config: it reads a DataSet from XML, asks which
 * BORDERO_FILT_ tables to split by and writes the PDFs MultiBorderoStream returns into a chosen
 * folder.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Priradex.Data;
using static libBordero.Bordero;

namespace WinAppBordero
{
    /// <summary>
    /// Main window. The fee-rule configuration (quote) of a connection and IdUxc is loaded from and
    /// saved to the database, imported from or exported to a file, and each quota's rules are edited
    /// in a usrRigheQuote. "Borderò PDF" reads a box-office dataset (DataSet XML with its schema),
    /// splits it by the filter tables chosen (days, screens, ...) and writes one PDF per part.
    /// </summary>
    public class frmStartBordero : Form
    {
        /// <summary>
        /// Default connection name; NomeConnessione trims it before each use.
        /// </summary>
        private readonly TextBox txtConnessione = new TextBox { Text = "wtic", Width = 110 };
        /// <summary>
        /// The bounds keep the value cast to long in Carica and Salva within 1 to 999999.
        /// </summary>
        private readonly NumericUpDown numIdUxc = new NumericUpDown { Minimum = 1, Maximum = 999999, Value = 1, Width = 70 };
        private readonly CheckBox chkTitoloUnico = new CheckBox { Text = "Titolo unico", AutoSize = true };
        private readonly CheckBox chkPerSpettacolo = new CheckBox { Text = "Borderò per spettacolo", AutoSize = true };
        private readonly NumericUpDown numOraInizio = new NumericUpDown { Minimum = 0, Maximum = 23, Width = 50 };
        private readonly ListBox lstQuote = new ListBox { Dock = DockStyle.Left, Width = 230 };
        private readonly Panel pnlQuota = new Panel { Dock = DockStyle.Fill };
        /// <summary>
        /// Null until a Carica or Importa succeeds; Salva, Esporta and NuovaQuota return early
        /// while it is null.
        /// </summary>
        private clsBordQuoteConfig config;

        public frmStartBordero()
        {
            Text = "Borderò - configurazione quote";
            Font = new Font("Calibri", 10, FontStyle.Regular);
            Size = new Size(1000, 680);
            StartPosition = FormStartPosition.CenterScreen;

            var bar = new FlowLayoutPanel { Dock = DockStyle.Top, Height = 76, Padding = new Padding(4) };
            bar.Controls.Add(new Label { Text = "Connessione", AutoSize = true, Padding = new Padding(0, 6, 0, 0) });
            bar.Controls.Add(txtConnessione);
            bar.Controls.Add(new Label { Text = "IdUxc", AutoSize = true, Padding = new Padding(0, 6, 0, 0) });
            bar.Controls.Add(numIdUxc);
            AddButton(bar, "Carica", Carica);
            AddButton(bar, "Salva", Salva);
            AddButton(bar, "Importa", Importa);
            AddButton(bar, "Esporta", Esporta);
            AddButton(bar, "Nuova quota", NuovaQuota);
            AddButton(bar, "Elimina quota", EliminaQuota);
            AddButton(bar, "Borderò PDF", BorderoPdf);
            // Close itself is passed as the Action, so Esci closes the window through the same
            // click wiring as the other buttons.
            AddButton(bar, "Esci", Close);
            bar.Controls.Add(chkTitoloUnico);
            bar.Controls.Add(chkPerSpettacolo);
            bar.Controls.Add(new Label { Text = "Ora inizio eventi", AutoSize = true, Padding = new Padding(0, 6, 0, 0) });
            bar.Controls.Add(numOraInizio);

            lstQuote.SelectedIndexChanged += (s, e) => ShowQuota();
            // Added fill-first: docking lays out the later controls first, so the bar takes the
            // top, the list the left side and the panel the rest.
            Controls.Add(pnlQuota);
            Controls.Add(lstQuote);
            Controls.Add(bar);
        }

        private static void AddButton(Control bar, string text, Action action)
        {
            // Each toolbar button is a clsButtonBase left at its default check state, so it paints
            // as a plain button.
            var button = new clsButtonBase { Text = text, Size = new Size(96, 30) };
            button.Click += (s, e) => action();
            bar.Controls.Add(button);
        }

        public string NomeConnessione => txtConnessione.Text.Trim();

        /// <summary>
        /// The configuration shown, with the general settings taken from the window.
        /// </summary>
        public clsBordQuoteConfig Configurazione
        {
            get
            {
                // With nothing loaded the getter returns null and leaves the bar alone.
                if (config != null)
                {
                    config.TitoloUnico = chkTitoloUnico.Checked;
                    config.BorderoPerSpettacolo = chkPerSpettacolo.Checked;
                    // The flags are pushed only when this getter runs; code reading the config
                    // field directly, as ShowQuota does, sees the values from the last assignment
                    // or read.
                    config.OraInizioEventi = (long)numOraInizio.Value;
                }
                return config;
            }
            set
            {
                // The value must not be null: its flags are read right away.
                config = value;
                chkTitoloUnico.Checked = config.TitoloUnico;
                chkPerSpettacolo.Checked = config.BorderoPerSpettacolo;
                // Clamped because NumericUpDown rejects values outside 0 to 23: a stored 30 shows
                // as 23 and -1 as 0, and the next getter read writes the clamped value back into
                // config.
                numOraInizio.Value = Math.Max(0, Math.Min(23, config.OraInizioEventi));
                lstQuote.Items.Clear();
                // DEM quotas come first, then the others, with a null list treated as empty;
                // rebuilding the list clears the selection, so ShowQuota below leaves the right
                // panel empty.
                foreach (var quota in (config.QuoteDEM ?? new List<clsBordQuota>()).Concat(config.AltreQuote ?? new List<clsBordQuota>()))
                {
                    lstQuote.Items.Add(new QuotaItem(quota));
                }
                ShowQuota();
            }
        }

        /// <summary>
        /// Wraps a quota so the ListBox shows it with a DEM prefix through ToString while ShowQuota
        /// and EliminaQuota still reach the object itself.
        /// </summary>
        private sealed class QuotaItem
        {
            public readonly clsBordQuota Quota;
            public QuotaItem(clsBordQuota quota) { Quota = quota; }
            public override string ToString() => (Quota.IsQuotaDEM ? "DEM - " : "") + Quota.Descr;
        }

        private void ShowQuota()
        {
            // The previous editor is removed and a new usrRigheQuote is built on every selection
            // change, so the panel always shows the quota now selected.
            pnlQuota.Controls.Clear();
            if (lstQuote.SelectedItem is QuotaItem item)
            {
                var usrQuota = new usrRigheQuote { Dock = DockStyle.Fill };
                pnlQuota.Controls.Add(usrQuota);
                usrQuota.AssignData(item.Quota, config, NomeConnessione);
            }
        }

        private void Carica()
        {
            try
            {
                IConnection connection = GetConnection(NomeConnessione);
                var loaded = GetConfigurazione(connection, (long)numIdUxc.Value);
                // Close runs before the result is checked; an exception from GetConfigurazione
                // skips it and goes straight to the message below.
                connection.Close();
                if (loaded == null)
                {
                    // an IdUxc without settings yet: a new configuration, stored by Salva
                    MessageBox.Show("Nessuna configurazione per IdUxc " + numIdUxc.Value + ": nuova configurazione.", Text);
                    loaded = new clsBordQuoteConfig
                    {
                        OraInizioEventi = 6, QuoteDEM = new List<clsBordQuota>(), AltreQuote = new List<clsBordQuota>(),
                        DescrCodiciLocali = new List<clsDescriptorField>(), DescrCampiBordero = new List<clsDescriptorField>(), DescrTipiEvento = new List<clsDescriptorField>(),
                    };
                }
                // Going through the property refreshes the bar and the list for a loaded and a new
                // configuration alike.
                Configurazione = loaded;
            }
            catch (Exception ex)
            {
                MessageBox.Show("Caricamento non riuscito: " + ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        private void Salva()
        {
            if (config == null) return;
            try
            {
                IConnection connection = GetConnection(NomeConnessione);
                // Reading Configurazione here puts the bar's current flags into what is saved; the
                // object returned then replaces the one shown.
                var saved = SetConfigurazione(connection, (long)numIdUxc.Value, Configurazione, out Exception error);
                connection.Close();
                // An error reported through the out parameter is rethrown so both ways of failing
                // end in the same message.
                if (error != null) throw error;
                Configurazione = saved;
                MessageBox.Show("Configurazione salvata.", Text);
            }
            catch (Exception ex)
            {
                MessageBox.Show("Salvataggio non riuscito: " + ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
            }
        }

        private void Importa()
        {
            using (var dialog = new OpenFileDialog { Filter = "Configurazione (*.json;*.ini)|*.json;*.ini" })
            {
                if (dialog.ShowDialog() != DialogResult.OK) return;
                // A null result means the import failed; error may still be null, so the message
                // adds detail only when there is one.
                var imported = clsUtility.ImportFromFile(dialog.FileName, out Exception error);
                if (imported == null)
                {
                    MessageBox.Show("Importazione non riuscita" + (error == null ? "." : ": " + error.Message), Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                    return;
                }
                // the descriptions come from the database of the configuration shown, none before a Carica
                imported.DescrCodiciLocali = imported.DescrCodiciLocali ?? config?.DescrCodiciLocali ?? new List<clsDescriptorField>();
                imported.DescrCampiBordero = imported.DescrCampiBordero ?? config?.DescrCampiBordero ?? new List<clsDescriptorField>();
                imported.DescrTipiEvento = imported.DescrTipiEvento ?? config?.DescrTipiEvento ?? new List<clsDescriptorField>();
                Configurazione = imported;
            }
        }

        private void Esporta()
        {
            if (config == null) return;
            using (var dialog = new SaveFileDialog { Filter = "Configurazione (*.json)|*.json", DefaultExt = "json" })
            {
                if (dialog.ShowDialog() != DialogResult.OK) return;
                // The getter pushes the bar's flags into the object before it is written to the
                // file.
                if (!clsUtility.ExportToFile(dialog.FileName, Configurazione, out Exception error))
                {
                    MessageBox.Show("Esportazione non riuscita: " + error.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
                }
            }
        }

        private void NuovaQuota()
        {
            if (config == null) return;
            // The chosen key is compared with "DEM" below; a null result ends without changes.
            object tipo = clsUtility.MenuGenerico("Nuova quota", new Dictionary<object, string> { { "DEM", "Quota DEM" }, { "ALTRO", "Altra quota" } });
            if (tipo == null) return;
            // One string item, starting empty, collects the description; the dialog writes the
            // typed text back into lista[0].
            var lista = new List<clsItemGenericData> { new clsItemGenericData("DESCR", "Descrizione", clsItemGenericData.EnumGenericDataType.TypeString, "", false) };
            var frmDescr = new frmGetGenericData("Nuova quota", lista);
            // A blank description after trimming adds nothing, just like Annulla.
            if (frmDescr.ShowDialog() == DialogResult.OK && lista[0].Value.ToString().Trim() != "")
            {
                var quota = new clsBordQuota
                {
                    IsQuotaDEM = tipo.ToString() == "DEM",
                    Descr = lista[0].Value.ToString().Trim(),
                    TipiEvento = new List<clsBordQuotaTE>(),
                    Righe = new List<clsBordQuotaRiga>(),
                    RigheDEM = new List<clsBordQuotaRigaDEM>(),
                };
                // A null list is created on first use and stored back in config before the quota
                // is added.
                if (quota.IsQuotaDEM) (config.QuoteDEM = config.QuoteDEM ?? new List<clsBordQuota>()).Add(quota);
                else (config.AltreQuote = config.AltreQuote ?? new List<clsBordQuota>()).Add(quota);
                // Reassigning rebuilds the list box; the new quota is then found by reference and
                // selected, which shows its editor through SelectedIndexChanged.
                Configurazione = config;
                lstQuote.SelectedItem = lstQuote.Items.Cast<QuotaItem>().First(i => i.Quota == quota);
            }
            frmDescr.Dispose();
        }

        private void EliminaQuota()
        {
            if (!(lstQuote.SelectedItem is QuotaItem item)) return;
            // Button2 makes No the default, so pressing Enter does not delete.
            if (MessageBox.Show("Eliminare la quota " + item.Quota.Descr + " ?", Text, MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) != DialogResult.Yes) return;
            // Removing from both lists is enough because Remove on a list that does not hold the
            // quota only returns false.
            config.QuoteDEM?.Remove(item.Quota);
            config.AltreQuote?.Remove(item.Quota);
            Configurazione = config;
        }

        private void BorderoPdf()
        {
            var dataSet = new DataSet();
            using (var dialog = new OpenFileDialog { Filter = "Dati borderò (*.xml)|*.xml" })
            {
                if (dialog.ShowDialog() != DialogResult.OK) return;
                // ReadSchema applies the file's inline schema, so GIORNO_COMPETENZA can come back
                // typed as DateTime for the date scan below.
                dataSet.ReadXml(dialog.FileName, XmlReadMode.ReadSchema);
            }
            // Each filter table becomes a menu entry keyed by its full name and labelled with the
            // rest of the name, so BORDERO_FILT_GIORNI would show as GIORNI.
            var filtri = dataSet.Tables.Cast<DataTable>().Where(t => t.TableName.StartsWith("BORDERO_FILT_"))
                .ToDictionary(t => (object)t.TableName, t => t.TableName.Substring("BORDERO_FILT_".Length));
            // The result is used only when it is a dictionary of chosen entries; anything else, or
            // no filter tables at all, gives null and an empty filter string.
            var scelti = filtri.Count == 0 ? null : clsUtility.MenuGenerico("Un borderò per", filtri, null, null, true) as Dictionary<object, string>;
            // Chosen table names joined by commas, so two choices give
            // "BORDERO_FILT_A,BORDERO_FILT_B"; the empty string when none are chosen.
            string filterTable = scelti == null ? "" : string.Join(",", scelti.Keys);
            // The range starts inverted so the first date found sets both ends.
            DateTime inizio = DateTime.MaxValue, fine = DateTime.MinValue;
            if (dataSet.Tables.Contains("BORDERO_DATI") && dataSet.Tables["BORDERO_DATI"].Columns.Contains("GIORNO_COMPETENZA"))
            {
                foreach (DataRow row in dataSet.Tables["BORDERO_DATI"].Rows)
                {
                    // Cells that do not hold a DateTime, such as DBNull, are skipped.
                    if (row["GIORNO_COMPETENZA"] is DateTime giorno) { inizio = giorno < inizio ? giorno : inizio; fine = giorno > fine ? giorno : fine; }
                }
            }
            // With no dates found inizio stays above fine, and both fall back to today.
            if (inizio > fine) inizio = fine = DateTime.Today;

            // The PDFs are built before the folder is asked for; cancelling that dialog discards
            // them.
            var bordero = MultiBorderoStream(filterTable, inizio, fine, dataSet, clsUtility.ApplicationPath);
            using (var dialog = new FolderBrowserDialog { Description = "Cartella dei borderò" })
            {
                if (dialog.ShowDialog() != DialogResult.OK) return;
                var files = new List<string>();
                foreach (var info in bordero.Where(b => b.StreamPdf != null))
                {
                    // Files are numbered by how many were written so far, so entries without a PDF
                    // leave no gaps; a file of the same name already in the folder is overwritten.
                    string file = Path.Combine(dialog.SelectedPath, "Bordero_" + (files.Count + 1) + ".pdf");
                    File.WriteAllBytes(file, info.StreamPdf.ToArray());
                    // Each line of the final message pairs the file path with the filter values of
                    // that borderò.
                    files.Add(file + "  " + string.Join(" - ", info.InfoFiltri.Values));
                }
                MessageBox.Show(files.Count == 0 ? "Nessun borderò prodotto." : "Borderò prodotti:\n" + string.Join("\n", files), Text);
            }
        }
    }
}
