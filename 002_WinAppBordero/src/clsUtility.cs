/*
 * Helper routines for the WinForms front end: culture-tolerant number parsing, mapping
 * ContentAlignment to StringFormat, a modal button menu built on the fly, and loading or saving
 * quota configuration. ImportFromFile picks by extension between Json.NET deserialization and
 * ImportFromFileINI, which reads all lines once and scans them in several passes (general
 * settings, DEM quota, AGIS flags, AGIS rows, ranged quotas) before gathering the quotas into one
 * clsBordQuoteConfig. The import and export methods return null or false and hand back any
 * exception through oError instead of throwing. GetValueLineaIni and GetValueLineaIniDecimal do
 * the per-line key matching for those passes.
 */
using libBordero;
using static libBordero.Bordero;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace WinAppBordero
{
    public static class clsUtility
    {
        /// <summary>
        /// Folder holding the executing assembly, resolved each time it is read.
        /// </summary>
        public static string ApplicationPath
        {
            get
            {
                FileInfo fiInfo = new FileInfo(System.Reflection.Assembly.GetExecutingAssembly().Location);
                return fiInfo.Directory.FullName;
            }
        }

        /// <summary>
        /// Empty text counts as 0 with success. Text with both "." and "," is parsed as is, so
        /// "1.234,5" gives 1234.5 under a culture with a comma decimal separator; text with dots
        /// only has them turned into commas first, so "12.5" is read as "12,5"; anything else is
        /// parsed unchanged. Parsing follows the current culture, and null text throws at Contains.
        /// </summary>
        public static bool CheckTryParseDecimal(string text, out decimal value)
        {
            value = 0;
            bool result = false;
            if (text == "")
            {
                result = true;
                value = 0;
            }
            else
            {
                if (text.Contains(".") && text.Contains(","))
                {
                    result = decimal.TryParse(text, out value);
                }
                else if (text.Contains(".") && !text.Contains(","))
                {
                    result = decimal.TryParse(text.Replace(".", ","), out value);
                }
                else
                {
                    result = decimal.TryParse(text, out value);
                }
            }

            return result;
        }

        /// <summary>
        /// Empty text gives true and 0; otherwise every "." is removed before parsing, so "1.234"
        /// becomes 1234, while text with a comma such as "3,5" fails with 0.
        /// </summary>
        public static bool CheckTryParseInt(string text, out int value)
        {
            value = 0;
            bool result = false;
            if (text == "")
            {
                result = true;
                value = 0;
            }
            else
            {

                result = Int32.TryParse(text.Replace(".","").Replace(".", ""), out value);
            }

            return result;
        }

        /// <summary>
        /// Starts centered on both axes, then the first switch sets the horizontal part from the
        /// alignment's column and the second the vertical part from its row; e.g. BottomRight gives
        /// Far and Far, MiddleCenter stays Center and Center. The caller owns the returned
        /// StringFormat.
        /// </summary>
        public static StringFormat GetStringFormatFromContentAlign(ContentAlignment align)
        {
            StringFormat stringFormat = new StringFormat();
            stringFormat.Alignment = StringAlignment.Center;
            stringFormat.LineAlignment = StringAlignment.Center;
            switch (align)
            {
                case ContentAlignment.BottomLeft:
                case ContentAlignment.MiddleLeft:
                case ContentAlignment.TopLeft:
                    stringFormat.Alignment = StringAlignment.Near;
                    break;
                case ContentAlignment.BottomRight:
                case ContentAlignment.MiddleRight:
                case ContentAlignment.TopRight:
                    stringFormat.Alignment = StringAlignment.Far;
                    break;
            }
            switch (align)
            {
                case ContentAlignment.BottomCenter:
                case ContentAlignment.BottomLeft:
                case ContentAlignment.BottomRight:
                    stringFormat.LineAlignment = StringAlignment.Far;
                    break;
                case ContentAlignment.TopCenter:
                case ContentAlignment.TopLeft:
                case ContentAlignment.TopRight:
                    stringFormat.LineAlignment = StringAlignment.Near;
                    break;
            }
            return stringFormat;
        }

        /// <summary>
        /// Shows a modal menu with one button per option and returns the chosen key, or in checkBox
        /// mode a Dictionary of the checked keys and their texts, or null when the user leaves via
        /// "Abbandona" or the close box. The form is created, shown and disposed within this call.
        /// </summary>
        public static System.Object MenuGenerico(string title, Dictionary<object, string> options, Point? startupPosition = null, System.Drawing.Icon iconMenu = null, bool checkBox = false)
        {
            System.Object result = null;

            System.Windows.Forms.Form frmMenu = new System.Windows.Forms.Form();
            frmMenu.Font = new Font("Calibri", 12, FontStyle.Regular);
            // A null startupPosition centres the menu on screen; otherwise it opens at the given
            // point.
            if (startupPosition != null)
            {
                frmMenu.StartPosition = FormStartPosition.Manual;
                frmMenu.Location = startupPosition.Value;
            }
            else
            {
                frmMenu.StartPosition = FormStartPosition.CenterScreen;
            }
            if (iconMenu != null)
            {
                frmMenu.Icon = iconMenu;
            }
            frmMenu.FormBorderStyle = FormBorderStyle.FixedDialog;
            frmMenu.ControlBox = true;
            frmMenu.MinimizeBox = false;
            frmMenu.MaximizeBox = false;
            frmMenu.AutoScroll = true;
            frmMenu.Size = new Size(300, 400);
            frmMenu.Text = title;

            clsButtonBase btnItem;
            bool skipAbbandonaBtn = false;
            // Running total of the height the buttons need, used later to shrink the form to its
            // content.
            int padding = frmMenu.Padding.Vertical;

            foreach (KeyValuePair<object, string> item in options)
            {
                btnItem = new clsButtonBase();
                btnItem.Text = item.Value;
                btnItem.Dock = DockStyle.Top;
                btnItem.Size = new Size(100, 50);
                padding += btnItem.Height;
                // Overwritten on every pass, so only the last option's key decides whether the
                // "Abbandona" button is left out: a null key there suppresses it.
                skipAbbandonaBtn = (item.Key == null);
                btnItem.Tag = item.Key;
                if (checkBox)
                {
                    btnItem.CheckState = CheckState.Unchecked;
                }
                frmMenu.Controls.Add(btnItem);
                // Docking follows reverse z-order, so bringing each new button to the front stacks
                // the buttons top to bottom in the order they are added.
                btnItem.BringToFront();
                btnItem.Click += (sender, e) =>
                {
                    clsButtonBase btn = (clsButtonBase)sender;
                    // In single-choice mode the key goes on the form's Tag; a non-null key closes
                    // the dialog with OK, while a null key only clears Tag and leaves the menu
                    // open.
                    if (!checkBox)
                    {
                        btn.Parent.Tag = btn.Tag;
                        if (btn.Parent.Tag != null)
                        {
                            ((Form)btn.Parent).DialogResult = DialogResult.OK;
                        }

                    }
                    else
                    {
                        // In checkBox mode a click only toggles the check; nothing is returned
                        // until "Conferma".
                        btn.CheckState = btn.CheckState == CheckState.Checked ? CheckState.Unchecked : CheckState.Checked;
                    }

                };
            }

            if (checkBox)
            {
                btnItem = new clsButtonBase();
                btnItem.Text = "Conferma";
                btnItem.Dock = DockStyle.Top;
                btnItem.Size = new Size(100, 50);
                padding += btnItem.Height;
                frmMenu.Controls.Add(btnItem);
                btnItem.BringToFront();
                btnItem.Click += (sender, e) =>
                {
                    clsButtonBase btn = (clsButtonBase)sender;
                    Dictionary<object, string> itemsRetValue = new Dictionary<object, string>();
                    // Every control on this form is a clsButtonBase, which the cast in this loop
                    // relies on.
                    foreach (clsButtonBase btnCheckd in frmMenu.Controls)
                    {
                        if (btnCheckd.CheckState == CheckState.Checked)
                        {
                            // The key is compared by value against the button's Tag.
                            string val = options.Where(w => Equals(w.Key, btnCheckd.Tag)).FirstOrDefault().Value;
                            // A checked button whose Tag matches no option gets the default pair,
                            // whose null Value is skipped here.
                            if (val != null)
                            {
                                itemsRetValue.Add(btnCheckd.Tag, val);
                            }
                        }
                    }
                    // The dictionary of checked keys, possibly empty, becomes the method's return
                    // value.
                    btn.Parent.Tag = itemsRetValue;
                    ((Form)btn.Parent).DialogResult = DialogResult.OK;
                };
            }

            if (!skipAbbandonaBtn)
            {
                btnItem = new clsButtonBase();
                btnItem.Text = "Abbandona";
                btnItem.Dock = DockStyle.Top;
                btnItem.Size = new Size(100, 50);
                padding += btnItem.Height;
                frmMenu.Controls.Add(btnItem);
                btnItem.BringToFront();
                btnItem.Click += (sender, e) =>
                {
                    clsButtonBase btn = (clsButtonBase)sender;
                    // Clearing Tag before closing with OK makes the method return null.
                    btn.Parent.Tag = null;
                    ((Form)btn.Parent).DialogResult = DialogResult.OK;
                };
            }

            // Shrinks the client area to the buttons' total height when that is smaller; e.g.
            // three options plus "Abbandona" need 4 × 50 = 200 pixels plus the form's vertical
            // padding. Taller menus keep the set size and scroll through AutoScroll.
            if (frmMenu.ClientSize.Height > padding)
            {
                frmMenu.ClientSize = new Size(frmMenu.ClientSize.Width, padding);

            }

            // Any other result, such as Cancel from the close box, leaves result null.
            if (frmMenu.ShowDialog() == DialogResult.OK)
            {
                result = frmMenu.Tag;

            }

            frmMenu.Close();
            frmMenu.Dispose();
            return result;
        }

        /// <summary>
        /// The extension is matched case-insensitively: ".ini" goes to ImportFromFileINI and
        /// ".json" is deserialized with Json.NET; a missing file or any other extension returns
        /// null with oError still null, so callers must check both.
        /// </summary>
        public static clsBordQuoteConfig ImportFromFile(string file, out Exception oError)
        {

            oError = null;
            clsBordQuoteConfig result = null;
            try
            {
                FileInfo fi = new FileInfo(file);
                if (fi.Exists && fi.Extension.Trim().ToUpper() == ".INI")
                {
                    result = ImportFromFileINI(file, out oError);
                }
                else if (fi.Exists && fi.Extension.Trim().ToUpper() == ".JSON")
                {
                    result = JsonConvert.DeserializeObject<clsBordQuoteConfig>(File.ReadAllText(file));
                }
            }
            catch (Exception ex)
            {
                result = null;
                oError = ex;
            }

            return result;
        }

        /// <summary>
        /// Writes config as indented JSON, replacing any existing file, and returns false with the
        /// exception in oError on failure; the overload below does the same for a single
        /// clsBordQuota.
        /// </summary>
        public static bool ExportToFile(string file, clsBordQuoteConfig config, out Exception oError)
        {
            bool result = false;
            oError = null;
            try
            {
                string json = JsonConvert.SerializeObject(config, Formatting.Indented);
                File.WriteAllText(file, json);
                result = true;
            }
            catch (Exception ex)
            {
                oError = ex;
                result = false;
            }
            return result;
        }

        public static bool ExportToFile(string file, clsBordQuota config, out Exception oError)
        {
            bool result = false;
            oError = null;
            try
            {
                string json = JsonConvert.SerializeObject(config, Formatting.Indented);
                File.WriteAllText(file, json);
                result = true;
            }
            catch (Exception ex)
            {
                oError = ex;
                result = false;
            }
            return result;
        }

        /// <summary>
        /// Builds a configuration from a file in which each setting is a line beginning with a
        /// bracketed key followed directly by its value, e.g. "[TITOLO_UNICO]ABILITATO". Because
        /// every pass scans all lines, key order in the file does not matter except when a key
        /// repeats, where the later line usually wins. An exception anywhere outside the
        /// ranged-quota pass discards the whole result: null is returned with the exception in
        /// oError.
        /// </summary>
        public static clsBordQuoteConfig ImportFromFileINI(string file, out Exception oError)
        {
            oError = null;
            clsBordQuoteConfig result = null;
            try
            {
                result = new clsBordQuoteConfig();

                clsBordQuota quotaDEM = null;
                clsBordQuota quotaAgis = null;
                clsBordQuotaRiga rowAgis = null;
                string[] fileContentString = File.ReadAllLines(file);
                string valueString = "";
                decimal valueDec = 0;

                foreach (string line in fileContentString)
                {
                    // impostazioni generali  
                    if (GetValueLineaIni(line, "[TITOLO_UNICO]", out valueString))
                    {
                        // Booleans are true only for the exact text "ABILITATO"; any other value,
                        // lower case included, gives false.
                        result.TitoloUnico = valueString == "ABILITATO";
                    }

                    if (GetValueLineaIni(line, "[BORDERO_PER_SPETTACOLO]", out valueString))
                    {
                        result.BorderoPerSpettacolo = valueString == "ABILITATO";
                    }

                    if (GetValueLineaIni(line, "[ORA_INIZIO_SPETTACOLI]", out valueString))
                    {
                        // The pattern needs two digits, any character and two digits anywhere in
                        // the value, but only the first two characters are read as the hour, e.g.
                        // "08:30" gives 8; if the match is not at the start, long.Parse of those
                        // characters throws and the import fails.
                        var MatchString = new System.Text.RegularExpressions.Regex(@"\d{2}.\d{2}").Match(valueString);
                        if (MatchString.Success)
                        {
                            result.OraInizioEventi = long.Parse(valueString.Substring(0, 2));
                        }
                    }
                }

                foreach (string line in fileContentString)
                {
                    // A line starting with this key creates the DEM quota with preset percentages
                    // even if its value is empty or not a number; the next pass overwrites the
                    // presets with whatever values parse. Without this key every other DEM key is
                    // ignored.
                    if (line.StartsWith("[PERCENTUALE_DEM]"))
                    {
                        quotaDEM = new clsBordQuota();
                        quotaDEM.IdQuota = 0;
                        quotaDEM.Descr = "DEM";
                        quotaDEM.Righe = new List<clsBordQuotaRiga>();
                        quotaDEM.SpettIntra = "S";
                        quotaDEM.TipiEvento = new List<clsBordQuotaTE>();
                        quotaDEM.RigheDEM = new List<clsBordQuotaRigaDEM>();
                        quotaDEM.IsQuotaDEM = true;

                        clsBordQuotaRigaDEM rigaDem = new clsBordQuotaRigaDEM();
                        rigaDem.Riga = 1;
                        rigaDem.PercentualeDEM = 2;
                        rigaDem.PercentualeIncasso = 100;
                        rigaDem.PercentualeOmaggi = 20;
                        rigaDem.PercentualeSupplemento = 15;
                        quotaDEM.RigheDEM.Add(rigaDem);
                    }
                }

                foreach (string line in fileContentString)
                {

                    if (GetValueLineaIni(line, "[DESCRIZIONE_DEM]", out valueString) && quotaDEM != null)
                    {
                        quotaDEM.Descr = valueString;
                    }

                    if (GetValueLineaIni(line, "[DEM_NETTO_O_LORDO]", out valueString) && quotaDEM != null)
                    {
                        // Any value other than "NETTO" gives "L".
                        quotaDEM.RigheDEM[0].FlagLordoNetto = valueString == "NETTO" ? "N" : "L";
                    }

                    // A value that does not parse keeps the preset of 2.
                    if (GetValueLineaIniDecimal(line, "[PERCENTUALE_DEM]", out valueDec) && quotaDEM != null)
                    {
                        quotaDEM.RigheDEM[0].PercentualeDEM = valueDec;
                    }

                    if (GetValueLineaIniDecimal(line, "[PERCENTUALE_BIGLIETTO_X_DEM]", out valueDec) && quotaDEM != null)
                    {
                        quotaDEM.RigheDEM[0].PercentualeIncasso = valueDec;
                    }

                    if (GetValueLineaIniDecimal(line, "[PERC_APPLICA_DEM_SUPPLEMENTO]", out valueDec) && quotaDEM != null)
                    {
                        quotaDEM.RigheDEM[0].PercentualeSupplemento = valueDec;
                    }

                    if (GetValueLineaIniDecimal(line, "[PERC_OMAGGI_RICONOSCIUTI_X_DEM]", out valueDec) && quotaDEM != null)
                    {
                        quotaDEM.RigheDEM[0].PercentualeOmaggi = valueDec;
                    }
                }

                //////////////////////////////////// AGIS //////////////////////////////

                quotaAgis = null;
                rowAgis = null;
                string TipoCalcoloAgis = "";
                bool NazionaleUnica = false;
                decimal ValoreNazionaleUnico = 0;
                bool TotaleLordo = false;
                bool SabatoInNazionaleUnico = false;
                bool DomenicaInNazionaleUnico = false;
                bool FestiviInNazionaleUnico = false;
                bool FlgAgisPrimoSpettacolo = false;

                foreach (string line in fileContentString)
                {
                    // Template for both AGIS quotas, holding one event type "01"; it exists only
                    // if some line starts with one of these keys, which is also the only case in
                    // which the later pass clones it.
                    if (line.StartsWith("[AGIS_REGIONALE]") || line.StartsWith("[AGIS_NAZIONALE]"))
                    {
                        quotaAgis = new clsBordQuota();
                        quotaAgis.IdQuota = 0;
                        quotaAgis.Descr = "";
                        quotaAgis.Righe = new List<clsBordQuotaRiga>();
                        quotaAgis.SpettIntra = "S";
                        quotaAgis.TipiEvento = new List<clsBordQuotaTE>();
                        clsBordQuotaTE te = new clsBordQuotaTE();
                        te.TE = "01";
                        te.Descr = "CINEMA";
                        quotaAgis.TipiEvento.Add(te);
                        quotaAgis.RigheDEM = new List<clsBordQuotaRigaDEM>();
                        quotaAgis.IsQuotaDEM = false;
                    }

                    if (GetValueLineaIni(line, "[AGIS_PERCENTUALE_VALORE]", out valueString))
                    {
                        // If the key is missing TipoCalcoloAgis stays empty, and since rows take a
                        // percentage only for "P", their values then land in ValoreFisso as for
                        // "F".
                        TipoCalcoloAgis = valueString == "PERCENTUALE" ? "P" : "F";
                    }

                    if (GetValueLineaIni(line, "[AGIS_NAZIONALE_UNICA]", out valueString))
                    {
                        NazionaleUnica = valueString == "ABILITATO";
                    }

                    if (GetValueLineaIni(line, "[AGIS_LORDO]", out valueString))
                    {
                        TotaleLordo = valueString == "ABILITATO";
                    }

                    if (GetValueLineaIni(line, "[AGIS_NAZIONALE_SABATO]", out valueString))
                    {
                        SabatoInNazionaleUnico = valueString == "ABILITATO";
                    }

                    if (GetValueLineaIni(line, "[AGIS_NAZIONALE_DOMENICA]", out valueString))
                    {
                        DomenicaInNazionaleUnico = valueString == "ABILITATO";
                    }

                    if (GetValueLineaIni(line, "[AGIS_NAZIONALE_FESTIVI]", out valueString))
                    {
                        FestiviInNazionaleUnico = valueString == "ABILITATO";
                    }

                    // Read whether or not a DEM section is present; it stays 0 when missing.
                    if (GetValueLineaIniDecimal(line, "[AGIS_NAZIONALE_VALORE]", out valueDec))
                    {
                        ValoreNazionaleUnico = valueDec;
                    }

                    if (GetValueLineaIni(line, "[FLAG_AGIS_PRIMO_SPETTACOLO]", out valueString))
                    {
                        FlgAgisPrimoSpettacolo = valueString == "ABILITATO";
                    }
                }

                // Template row cloned for every regional and national line; lordo or netto is
                // fixed here for all of them, and NumeroEventoPerSala is 1 only with the
                // first-show flag.
                rowAgis = new clsBordQuotaRiga();
                rowAgis.Riga = 1;
                rowAgis.CampoCalcolo = TotaleLordo ? "MXB_LORDO_TITOLO" : "MXB_NETTO_TITOLO";
                rowAgis.CampoConfronto = "";
                rowAgis.CampoConfrontoMIN = 0;
                rowAgis.CampoConfrontoMAX = 0;
                rowAgis.CodiceLocale = "";
                rowAgis.NumeroEventoPerSala = (FlgAgisPrimoSpettacolo ? 1 : 0);
                rowAgis.Percentuale = 0;
                rowAgis.TipoCalcolo = TipoCalcoloAgis;
                rowAgis.ValoreFisso = 0;

                clsBordQuota quotaAgisReg = null;
                clsBordQuota quotaAgisNaz = null;

                foreach (string line in fileContentString)
                {

                    if (GetValueLineaIni(line, "[AGIS_REGIONALE]", out valueString))
                    {
                        // The match only needs at least one digit somewhere in the value.
                        var MatchString = new System.Text.RegularExpressions.Regex(@"\d{13}|\d+").Match(valueString);
                        if (MatchString.Success)
                        {
                            if (quotaAgisReg == null)
                            {
                                quotaAgisReg = quotaAgis.Clone();
                                quotaAgisReg.Descr = "Agis Reg.";
                            }
                            // Each "[AGIS_REGIONALE]code|value" line appends a row numbered from
                            // 1, with the text before "|" as CodiceLocale and the text after it,
                            // dots turned into commas, as the percentage or fixed value; a line
                            // without "|" or with a non-numeric value throws and fails the import.
                            quotaAgisReg.Righe.Add(rowAgis.Clone());
                            quotaAgisReg.Righe[quotaAgisReg.Righe.Count - 1].Riga = quotaAgisReg.Righe.Count;
                            quotaAgisReg.Righe[quotaAgisReg.Righe.Count - 1].CodiceLocale = valueString.Split('|')[0];
                            if (rowAgis.TipoCalcolo == "P")
                            {
                                quotaAgisReg.Righe[quotaAgisReg.Righe.Count - 1].Percentuale = decimal.Parse(valueString.Split('|')[1].Replace(".", ","));
                            }
                            else
                            {
                                quotaAgisReg.Righe[quotaAgisReg.Righe.Count - 1].ValoreFisso = decimal.Parse(valueString.Split('|')[1].Replace(".", ","));
                            }

                            // Regional rows always get this fixed mask.
                            quotaAgisReg.Righe[quotaAgisReg.Righe.Count - 1].GiorniSettimana = "11111000";
                        }
                    }

                    if (GetValueLineaIni(line, "[AGIS_NAZIONALE]", out valueString))
                    {
                        var MatchString = new System.Text.RegularExpressions.Regex(@"\d{13}|\d+").Match(valueString);
                        if (MatchString.Success)
                        {
                            if (quotaAgisNaz == null)
                            {
                                quotaAgisNaz = quotaAgis.Clone();
                                quotaAgisNaz.Descr = "Agis Naz.";
                            }
                            quotaAgisNaz.Righe.Add(rowAgis.Clone());
                            quotaAgisNaz.Righe[quotaAgisNaz.Righe.Count - 1].Riga = quotaAgisNaz.Righe.Count;
                            quotaAgisNaz.Righe[quotaAgisNaz.Righe.Count - 1].CodiceLocale = valueString.Split('|')[0];
                            if (rowAgis.TipoCalcolo == "P")
                            {
                                quotaAgisNaz.Righe[quotaAgisNaz.Righe.Count - 1].Percentuale = decimal.Parse(valueString.Split('|')[1].Replace(".", ","));
                            }
                            else
                            {
                                quotaAgisNaz.Righe[quotaAgisNaz.Righe.Count - 1].ValoreFisso = decimal.Parse(valueString.Split('|')[1].Replace(".", ","));
                            }
                            // The last three characters come from the [AGIS_NAZIONALE_SABATO],
                            // [AGIS_NAZIONALE_DOMENICA] and [AGIS_NAZIONALE_FESTIVI] flags in that
                            // order; e.g. the first two enabled and the third not gives
                            // "00000110".
                            quotaAgisNaz.Righe[quotaAgisNaz.Righe.Count - 1].GiorniSettimana = string.Format("00000{0}{1}{2}"
                                                                                                             , (SabatoInNazionaleUnico ? "1" : "0")
                                                                                                             , (DomenicaInNazionaleUnico ? "1" : "0")
                                                                                                             , (FestiviInNazionaleUnico ? "1" : "0")
                                                                                                             );
                        }
                    }
                }

                // With the single national value enabled, a positive [AGIS_NAZIONALE_VALORE]
                // replaces all national rows by one fixed-value row built from the template, with
                // an empty CodiceLocale; zero or less removes the national quota altogether.
                if (NazionaleUnica && quotaAgisNaz != null)
                {
                    if (ValoreNazionaleUnico > 0)
                    {
                        quotaAgisNaz.Righe = new List<clsBordQuotaRiga>();
                        quotaAgisNaz.Righe.Add(rowAgis.Clone());
                        quotaAgisNaz.Righe[0].TipoCalcolo = "F";
                        quotaAgisNaz.Righe[0].Percentuale = 0;
                        quotaAgisNaz.Righe[0].ValoreFisso = ValoreNazionaleUnico;
                    }
                    else
                    {
                        quotaAgisNaz = null;
                    }
                }

                // --------------- Altre quote
                clsBordQuota quota = null;
                Dictionary<string, clsBordQuota> AltreQuote = new Dictionary<string, clsBordQuota>();
                foreach (string line in fileContentString)
                {
                    // Each ranged line is split on "|" into description, comparison basis,
                    // minimum, maximum, calculation type and fixed value, with the SpettIntra code
                    // in field 8; lines sharing a description become rows of one quota.
                    if (GetValueLineaIni(line, "[SOMME_DA_VERSARE_RANGE]", out valueString))
                    {
                        if (valueString.Contains("|"))
                        {
                            // Fewer than nine fields, or any other error here, skips only this
                            // line and the import carries on.
                            try
                            {
                                string Descr = valueString.Split('|')[0];
                                quota = null;
                                if (!AltreQuote.ContainsKey(Descr))
                                {
                                    quota = new clsBordQuota();
                                    quota.Descr = Descr;
                                    quota.IsQuotaDEM = false;
                                    quota.Righe = new List<clsBordQuotaRiga>();
                                }
                                else
                                {
                                    quota = AltreQuote[Descr];
                                }

                                // Written on every line, so the last line for a description sets
                                // SpettIntra; an empty field gives "X".
                                quota.SpettIntra = string.IsNullOrEmpty(valueString.Split('|')[8]) ? "X" : valueString.Split('|')[8];

                                rowAgis = new clsBordQuotaRiga();

                                rowAgis.TipoCalcolo = valueString.Split('|')[4];
                                decimal valTmp = 0;
                                // An empty minimum or maximum counts as 0 through
                                // CheckTryParseDecimal; unparseable text leaves the field unset.
                                if (CheckTryParseDecimal(valueString.Split('|')[2], out valTmp))
                                {
                                    rowAgis.CampoConfrontoMIN = valTmp;
                                }
                                if (CheckTryParseDecimal(valueString.Split('|')[3], out valTmp))
                                {
                                    rowAgis.CampoConfrontoMAX = valTmp;
                                }
                                // The fixed value is read only for calculation type "F".
                                if (rowAgis.TipoCalcolo == "F" && CheckTryParseDecimal(valueString.Split('|')[5], out valTmp))
                                {
                                    rowAgis.ValoreFisso = valTmp;
                                }

                                // campo confronto
                                if (valueString.Split('|')[1].Trim().ToUpper() == "LORDO")
                                {
                                    // Comparison and calculation use the same field; a basis other
                                    // than the four recognised words leaves both unset.
                                    rowAgis.CampoConfronto = "B_TOT_LORDO_BORD";
                                    rowAgis.CampoCalcolo = rowAgis.CampoConfronto;
                                }
                                else if (valueString.Split('|')[1].Trim().ToUpper() == "NETTO")
                                {
                                    rowAgis.CampoConfronto = "B_TOT_NETTO_BORD";
                                    rowAgis.CampoCalcolo = rowAgis.CampoConfronto;
                                }
                                else if (valueString.Split('|')[1].Trim().ToUpper() == "LORDO SALE")
                                {
                                    rowAgis.CampoConfronto = "D_TOT_LORDO_BORD";
                                    rowAgis.CampoCalcolo = rowAgis.CampoConfronto;
                                }
                                else if (valueString.Split('|')[1].Trim().ToUpper() == "NETTO SALE")
                                {
                                    rowAgis.CampoConfronto = "D_TOT_NETTO_BORD";
                                    rowAgis.CampoCalcolo = rowAgis.CampoConfronto;
                                }
                                // Rows are numbered 1, 2, ... within their description.
                                rowAgis.Riga = quota.Righe.Count + 1;
                                quota.Righe.Add(rowAgis);

                                // A new quota is registered only after its first row is added, so
                                // a line that fails earlier never leaves an empty quota behind.
                                if (!AltreQuote.ContainsKey(Descr))
                                {
                                    AltreQuote.Add(Descr, quota);
                                }
                            }
                            catch (Exception)
                            {

                            }

                        }
                    }

                }
                // --------------- End Altre quote

                if (quotaDEM != null)
                {
                    // QuoteDEM and AltreQuote are assigned only when there is something to put in
                    // them; otherwise they keep what a new clsBordQuoteConfig holds.
                    result.QuoteDEM = new List<clsBordQuota>() { quotaDEM };
                }

                if ((quotaAgisReg != null || quotaAgisNaz != null))
                {
                    result.AltreQuote = new List<clsBordQuota>();
                }

                // AltreQuote receives the regional AGIS quota, then the national one, then the
                // ranged quotas.
                if (quotaAgisReg != null)
                {
                    result.AltreQuote.Add(quotaAgisReg);
                }

                if (quotaAgisNaz != null)
                {
                    result.AltreQuote.Add(quotaAgisNaz);
                }

                if (AltreQuote.Count > 0)
                {
                    if (result.AltreQuote == null)
                    {
                        result.AltreQuote = new List<clsBordQuota>();
                    }

                    foreach (var item in AltreQuote)
                    {
                        result.AltreQuote.Add(item.Value);
                    }
                }
            }
            catch (Exception ex)
            {
                oError = ex;
                result = null;
            }
            return result;
        }

        /// <summary>
        /// Matches a line starting with param and returns the remainder untrimmed, so "[KEY]
        /// ABILITATO" yields " ABILITATO"; true only when that remainder holds some non-blank
        /// character.
        /// </summary>
        private static bool GetValueLineaIni(string line, string param, out string value)
        {
            value = "";
            bool result = false;
            if (line.StartsWith(param))
            {
                value = line.Substring(param.Length);
                result = !string.IsNullOrEmpty(value) && !string.IsNullOrWhiteSpace(value);
            }

            return result;
        }

        /// <summary>
        /// Like GetValueLineaIni, but parses the remainder as decimal after turning dots into
        /// commas, e.g. "[PERCENTUALE_DEM]2.5" gives "2,5", read under the current culture; false
        /// when the key does not match or the value is blank or does not parse.
        /// </summary>
        private static bool GetValueLineaIniDecimal(string line, string param, out decimal value)
        {
            value = 0;
            bool result = false;
            if (line.StartsWith(param))
            {
                string valueString = line.Substring(param.Length);
                if (!string.IsNullOrEmpty(valueString) && !string.IsNullOrWhiteSpace(valueString))
                {
                    if (valueString.Contains("."))
                    {
                        valueString = valueString.Replace(".", ",");
                    }

                    result = decimal.TryParse(valueString, out value);
                }
            }

            return result;
        }
    }
}
