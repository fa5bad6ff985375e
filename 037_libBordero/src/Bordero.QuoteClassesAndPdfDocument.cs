/*
 * Defines the data shapes used by the bordero code and a small iTextSharp PDF helper.
 * clsInfoDataSet pairs a DataSet with a competence day, filter descriptions keyed by filter type,
 * a string id and an optional PDF stream, and GetDescrizioneFiltro turns a data row into a
 * readable label for a filter type. The quota classes form a configuration tree (config, then
 * quotas, then rows, DEM rows and event types) whose Clone methods copy it to different depths.
 * clsPdfDocument binds an A4 Document and its PdfWriter to a private MemoryStream, registers fonts
 * at construction, and hands the written bytes back through SaveToFile or GetStream.
 * clsItemConfigCell describes one table column and maps System.Drawing alignments to iTextSharp
 * alignment constants.
 */
using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using System.Data.OleDb;
using System.Data;
using System.IO;
using iTextSharp;
using iTextSharp.text;
using iTextSharp.text.pdf;
using System.Drawing;
using Newtonsoft.Json;
using System.Reflection;
using Font = iTextSharp.text.Font;
using Image = iTextSharp.text.Image;

namespace libBordero
{
    public partial class Bordero
    {
        public partial class clsInfoDataSet
        {
            public DateTime GiornoCompetenza { get; set; }
            public Dictionary<string, string> InfoFiltri { get; set; }
            public string StringId { get; set; }
            public MemoryStream StreamPdf { get; set; }

            /// <summary>
            /// Base constructor that every other overload chains to, so each instance starts with a
            /// new empty DataSet, DateTime.MinValue as the day, an empty filter dictionary, a null
            /// PDF stream and an empty id; the overloads then overwrite only what they receive.
            /// </summary>
            public clsInfoDataSet()
            {
                Dataset = new DataSet();
                GiornoCompetenza = DateTime.MinValue;
                InfoFiltri = new Dictionary<string, string>();
                StreamPdf = null;
                StringId = "";
            }

            /// <summary>
            /// Replaces the empty DataSet created by this() with the caller's one; passing null
            /// leaves Dataset null.
            /// </summary>
            public clsInfoDataSet(DataSet dataSet)
                : this()
            {
                Dataset = dataSet;
            }

            public clsInfoDataSet(DataSet dataSet, DateTime giornoCompetenza)
                : this(dataSet)
            {
                GiornoCompetenza = giornoCompetenza;
            }

            /// <summary>
            /// The dictionary is fresh and empty here, so this single Add cannot collide with an
            /// existing key; a null filtro still throws ArgumentNullException.
            /// </summary>
            public clsInfoDataSet(DataSet dataSet, DateTime giornoCompetenza, string filtro, string descrizioneFiltro)
                : this(dataSet, giornoCompetenza)
            {
                InfoFiltri.Add(filtro, descrizioneFiltro);
            }

            /// <summary>
            /// Copies the caller's entries into a new dictionary, so later changes to the caller's
            /// dictionary do not reach this instance; a null argument throws from the Dictionary
            /// copy constructor.
            /// </summary>
            public clsInfoDataSet(DataSet dataSet, DateTime giornoCompetenza, Dictionary<string, string> infoFiltri)
                : this(dataSet, giornoCompetenza)
            {
                InfoFiltri = new Dictionary<string, string>(infoFiltri);
            }

            /// <summary>
            /// Builds a label from the row for a known filter type and returns an empty string for
            /// any other type. A missing column makes the DataRow indexer throw, and a DBNull value
            /// prints as empty text, so "BORDERO_FILT_TITOLI" with a null title gives "Titolo ".
            /// Example: "BORDERO_FILT_SALE" with DENOMINAZIONE_LOCALE "Sala 1" returns "Luogo
            /// evento/Sala Sala 1".
            /// </summary>
            public static string GetDescrizioneFiltro(string tipoFiltro, DataRow row)
            {
                var cRet = "";

                switch (tipoFiltro)
                {
                    case "BORDERO_FILT_GIORNI":
                        // The cast needs an actual DateTime in the column (DBNull throws
                        // InvalidCastException), and ToLongDateString formats with the current
                        // culture.
                        cRet = ((DateTime)row["GIORNO_COMPETENZA"]).ToLongDateString();
                        break;
                    case "BORDERO_FILT_ORGANIZZATORI":
                        cRet = string.Format("Organizzatore {0}", row["DENOMINAZIONE_ORGANIZZATORE"].ToString());
                        break;
                    case "BORDERO_FILT_TIPI_EVENTO":
                        cRet = string.Format("Tipologie Evento {0} {1}", row["DESC_SPETT_INTRATT"].ToString(), row["DESCRIZIONE_TIPO_EVENTO"].ToString());
                        break;
                    case "BORDERO_FILT_SALE":
                        cRet = string.Format("Luogo evento/Sala {0}", row["DENOMINAZIONE_LOCALE"].ToString());
                        break;
                    case "BORDERO_FILT_TITOLI":
                        cRet = string.Format("Titolo {0}", row["TITOLO_EVENTO"].ToString());
                        break;
                    case "BORDERO_FILT_PRODUTTORI":
                        cRet = string.Format("Produttore {0}", row["PRODUTTORE"].ToString());
                        break;
                    case "BORDERO_FILT_NOLEGGIATORI":
                        cRet = string.Format("Distibutore {0}", row["NOLEGGIO"].ToString());
                        break;
                }

                return cRet;
            }
        }

        /// <summary>
        /// Plain property bag with no logic; Eventi is never initialised here, so it is null until
        /// a caller assigns it.
        /// </summary>
        public class clsSearchEvento
        {
            public string TipoRicerca { get; set; }
            public bool FlagDataEvento { get; set; }
            public DateTime InizioDataEvento { get; set; }
            public DateTime FineDataEvento { get; set; }
            public bool FlagTitolo { get; set; }
            public string Titolo { get; set; }
            public bool FlagCodiceLocale { get; set; }
            public string CodiceLocale { get; set; }
            public List<clsSearchSingoloEvento> Eventi { get; set; }
        }

        public class clsSearchSingoloEvento
        {
            public string TitoloEvento { get; set; }
            public string CodiceLocale { get; set; }
            public DateTime DataOraEvento { get; set; }
        }

        public class clsBordQuotaTE
        {
            public string TE { get; set; }
            public string Descr { get; set; }
        }

        /// <summary>
        /// Clone below copies every property, and all of them are value types or strings, so the
        /// copy shares nothing mutable with the original.
        /// </summary>
        public class clsBordQuotaRiga
        {
            public long Riga { get; set; }
            public string CodiceLocale { get; set; }
            public string GiorniSettimana { get; set; }
            public long NumeroEventoPerSala { get; set; }
            public string CampoConfronto { get; set; }
            public decimal CampoConfrontoMIN { get; set; }
            public decimal CampoConfrontoMAX { get; set; }
            public string CampoCalcolo { get; set; }
            public string TipoCalcolo { get; set; }
            public decimal ValoreFisso { get; set; }
            public decimal Percentuale { get; set; }

            public clsBordQuotaRiga Clone()
            {
                return new clsBordQuotaRiga()
                {
                    Riga = this.Riga,
                    CodiceLocale = this.CodiceLocale,
                    GiorniSettimana = this.GiorniSettimana,
                    NumeroEventoPerSala = this.NumeroEventoPerSala,
                    CampoConfronto = this.CampoConfronto,
                    CampoConfrontoMIN = this.CampoConfrontoMIN,
                    CampoConfrontoMAX = this.CampoConfrontoMAX,
                    CampoCalcolo = this.CampoCalcolo,
                    TipoCalcolo = this.TipoCalcolo,
                    ValoreFisso = this.ValoreFisso,
                    Percentuale = this.Percentuale
                };
            }
        }

        /// <summary>
        /// Has no Clone method, so clsBordQuota.Clone copies the list that holds these rows but not
        /// the rows themselves.
        /// </summary>
        public class clsBordQuotaRigaDEM
        {
            public long Riga { get; set; }
            public string FlagLordoNetto { get; set; }
            public decimal PercentualeIncasso { get; set; }
            public decimal PercentualeDEM { get; set; }
            public decimal PercentualeSupplemento { get; set; }
            public decimal PercentualeOmaggi { get; set; }
            public decimal ValoreMinimo { get; set; }
            public bool FlagScontoP10 { get; set; }

            public DateTime DataEvento { get; set; }
            public bool FlagDataEvento { get; set; }

            public string TitoloEvento { get; set; }
            public bool FlagTitoloEvento { get; set; }

            public string CodiceLocale { get; set; }
            public bool FlagCodiceLocale { get; set; }
            public long IdSala { get; set; }
            public string DescrCodiceLocale { get; set; }

            public DateTime DataOraEvento { get; set; }
            public bool FlagEventoSpecifico { get; set; }
        }

        public class clsBordQuota
        {
            public long IdQuota { get; set; }
            public bool IsQuotaDEM { get; set; }
            public string Descr { get; set; }
            public string SpettIntra { get; set; }
            public List<clsBordQuotaTE> TipiEvento { get; set; }
            public List<clsBordQuotaRiga> Righe { get; set; }
            public List<clsBordQuotaRigaDEM> RigheDEM { get; set; }

            /// <summary>
            /// Produces new lists but keeps the same element objects: adding or removing rows in
            /// the copy leaves the original's lists alone, while editing a row, DEM row or event
            /// type through the copy also changes the original. Righe is not copied through
            /// clsBordQuotaRiga.Clone. Each null list stays null.
            /// </summary>
            public clsBordQuota Clone()
            {
                var cRet = new clsBordQuota();

                cRet.IdQuota = IdQuota;
                cRet.IsQuotaDEM = IsQuotaDEM;
                cRet.Descr = Descr;
                cRet.SpettIntra = SpettIntra;
                if (TipiEvento == null)
                {
                    cRet.TipiEvento = null;
                }
                else
                {
                    cRet.TipiEvento = new List<clsBordQuotaTE>(TipiEvento);
                }
                if (Righe == null)
                {
                    cRet.Righe = null;
                }
                else
                {
                    cRet.Righe = new List<clsBordQuotaRiga>(Righe);
                }
                if (RigheDEM == null)
                {
                    cRet.RigheDEM = null;
                }
                else
                {
                    cRet.RigheDEM = new List<clsBordQuotaRigaDEM>(RigheDEM);
                }

                return cRet;
            }
        }

        public class clsDescriptorField
        {
            public string Key { get; set; }
            public string Value { get; set; }
        }

        /// <summary>
        /// Configuration root holding the DEM quotas, the other quotas and three key/value
        /// descriptor lists.
        /// </summary>
        public class clsBordQuoteConfig
        {
            public bool TitoloUnico { get; set; }
            public bool BorderoPerSpettacolo { get; set; }
            public long OraInizioEventi { get; set; }
            public List<clsBordQuota> QuoteDEM { get; set; }
            public List<clsBordQuota> AltreQuote { get; set; }

            public List<clsDescriptorField> DescrCodiciLocali { get; set; }
            public List<clsDescriptorField> DescrCampiBordero { get; set; }
            public List<clsDescriptorField> DescrTipiEvento { get; set; }

            /// <summary>
            /// Copies one level deeper than clsBordQuota.Clone: each quota gets its own
            /// clsBordQuota via Clone, yet the rows inside those quotas are still the original
            /// objects, and descriptor entries are shared.
            /// </summary>
            public clsBordQuoteConfig Clone()
            {
                var cRet = new clsBordQuoteConfig();

                cRet.TitoloUnico = TitoloUnico;
                cRet.BorderoPerSpettacolo = BorderoPerSpettacolo;
                cRet.OraInizioEventi = OraInizioEventi;
                if (QuoteDEM == null)
                {
                    cRet.QuoteDEM = null;
                }
                else
                {
                    cRet.QuoteDEM = new List<clsBordQuota>();
                    foreach (var item in QuoteDEM)
                    {
                        cRet.QuoteDEM.Add(item.Clone());
                    }
                }
                if (AltreQuote == null)
                {
                    cRet.AltreQuote = null;
                }
                else
                {
                    cRet.AltreQuote = new List<clsBordQuota>();
                    foreach (var item in AltreQuote)
                    {
                        cRet.AltreQuote.Add(item.Clone());
                    }
                }

                // Like the quota lists, a null list stays null in the copy.
                cRet.DescrCodiciLocali = DescrCodiciLocali == null ? null : new List<clsDescriptorField>(DescrCodiciLocali);
                cRet.DescrCampiBordero = DescrCampiBordero == null ? null : new List<clsDescriptorField>(DescrCampiBordero);
                cRet.DescrTipiEvento = DescrTipiEvento == null ? null : new List<clsDescriptorField>(DescrTipiEvento);

                return cRet;
            }
        }
    }

    /// <summary>
    /// Builds a PDF in memory: the writer is attached to oStream at construction, so everything
    /// added to DocPdf ends up in that stream. iTextSharp only writes the complete file when the
    /// document is closed, so callers open DocPdf, add content and close it before calling
    /// SaveToFile or GetStream.
    /// </summary>
    public class clsPdfDocument
    {
        /// <summary>
        /// Empty or blank means the fonts are loaded from the entry assembly's folder.
        /// </summary>
        private string FontPath = "";
        public Document DocPdf;
        public PdfWriter Writer;
        private MemoryStream oStream;
        /// <summary>
        /// Maps each supported style combination to a registered font; filled by InitLocalFonts and
        /// read by GetFont.
        /// </summary>
        private Dictionary<FontStyle, Font> oFonts = new Dictionary<FontStyle, Font>();

        /// <summary>
        /// Same setup as the other constructor but with FontPath left empty, so the fonts come from
        /// the entry assembly's folder.
        /// </summary>
        public clsPdfDocument()
        {
            DocPdf = new Document(PageSize.A4);
            oStream = new MemoryStream();
            Writer = PdfWriter.GetInstance(DocPdf, oStream);
            InitLocalFonts();
        }

        public clsPdfDocument(string FontPath)
        {
            DocPdf = new Document(PageSize.A4);
            oStream = new MemoryStream();
            Writer = PdfWriter.GetInstance(DocPdf, oStream);
            this.FontPath = FontPath;
            InitLocalFonts();
        }

        /// <summary>
        /// Registers four TrueType files under the aliases SWISS, SWISS_B, SWISS_I and SWISS_BI and
        /// maps Regular, Bold, Italic and Bold|Italic to them. Any exception is swallowed, so
        /// oFonts keeps only the entries added before the failure, and GetFont falls back to
        /// Helvetica for every style left out.
        /// </summary>
        private void InitLocalFonts()
        {
            // Starts from an empty map so this method is the only place its entries come from.
            oFonts = new Dictionary<FontStyle, Font>();

            string path = "";
            try
            {
                // A blank FontPath, including whitespace only, selects the entry assembly's
                // directory; file names are appended with a backslash separator.
                path = FontPath.Trim() != "" ? FontPath : new FileInfo(Assembly.GetEntryAssembly().Location).DirectoryName;
                FontFactory.Register(path + "\\SWZ721C.TTF", "SWISS");
                FontFactory.Register(path + "\\SWZ721BC.TTF", "SWISS_B");
                FontFactory.Register(path + "\\SWZ721CI.TTF", "SWISS_I");
                FontFactory.Register(path + "\\SW721BCI.TTF", "SWISS_BI");

                oFonts.Add(FontStyle.Regular, FontFactory.GetFont("SWISS"));
                oFonts.Add(FontStyle.Bold, FontFactory.GetFont("SWISS_B"));
                oFonts.Add(FontStyle.Italic, FontFactory.GetFont("SWISS_I"));
                oFonts.Add(FontStyle.Bold | FontStyle.Italic, FontFactory.GetFont("SWISS_BI"));

            }
            catch { }
        }

        /// <summary>
        /// Returns a new Font on each call, built from the family of the mapped font, the requested
        /// size and the style bits cast to int. The System.Drawing FontStyle values match
        /// iTextSharp's (Bold 1, Italic 2, Underline 4, Strikeout 8), so for example Bold|Italic
        /// becomes 3, iTextSharp's bold-italic.
        /// </summary>
        public Font GetFont(FontStyle Style, int Size)
        {
            Font oFont = null;
            try
            {
                // A style without a registered font (the Swiss fonts absent, or Underline or
                // Strikeout combinations) gets Helvetica, as does a lookup that throws.
                if (oFonts.ContainsKey(Style))
                {
                    oFont = FontFactory.GetFont(oFonts[Style].Familyname, Size, (int)Style);
                }
                else
                {
                    oFont = FontFactory.GetFont("Helvetica", Size, (int)Style);
                }
            }
            catch
            {
                oFont = FontFactory.GetFont("Helvetica", Size, (int)Style);
            }

            return oFont;
        }

        /// <summary>
        /// Returns an image of parText for "EAN13", "EAN8", "CODABAR", "CODE128" or "CODE39", and
        /// null for any other type, for EAN text that fails its check, or when the library throws.
        /// lEmpty is always true, so the human-readable text under the bars is always parText.
        /// </summary>
        public static Image GetBarcode(PdfWriter parWriter, string parText, string parType)
        {
            Image cRet = null;

            bool lEmpty = true;

            // The fill colour of the writer's direct content is set to white while the barcode is
            // created and set back to black afterwards, even on failure since the catch does not
            // rethrow; the colour in use before the call is not restored.
            parWriter.DirectContent.SetColorFill(BaseColor.White);
            try
            {
                switch (parType)
                {
                    case "EAN13":
                        Regex r = new Regex("^[0-9]*$");
                        // Requires exactly 13 digits: "4006381333931" passes, while a 12-digit
                        // string or one with a letter returns null without touching the library.
                        // The regex alone would also accept an empty string; the length check
                        // rules that out.
                        if (r.IsMatch(parText) && parText.Length == 13)
                        {
                            iTextSharp.text.pdf.BarcodeEan codEan = new iTextSharp.text.pdf.BarcodeEan();
                            codEan.CodeType = iTextSharp.text.pdf.Barcode.EAN13;
                            codEan.ChecksumText = true;
                            codEan.GenerateChecksum = true;
                            codEan.StartStopText = true;
                            codEan.Code = parText;
                            codEan.AltText = lEmpty ? parText : "";
                            cRet = codEan.CreateImageWithBarcode(parWriter.DirectContent, iTextSharp.text.BaseColor.Black, iTextSharp.text.BaseColor.Black);

                        }
                        break;
                    case "EAN8":

                        Regex r1 = new Regex("^[0-9]*$");

                        // Same check as EAN13 but for exactly 8 digits.
                        if (r1.IsMatch(parText) && parText.Length == 8)
                        {

                            iTextSharp.text.pdf.BarcodeEan codEan = new iTextSharp.text.pdf.BarcodeEan();
                            codEan.CodeType = iTextSharp.text.pdf.Barcode.EAN8;
                            codEan.ChecksumText = true;
                            codEan.GenerateChecksum = true;
                            codEan.StartStopText = true;
                            codEan.Code = parText;
                            codEan.AltText = lEmpty ? parText : "";
                            cRet = codEan.CreateImageWithBarcode(parWriter.DirectContent, iTextSharp.text.BaseColor.Black, iTextSharp.text.BaseColor.Black);
                        }
                        break;
                    // No validation before creation here or in the two cases below: text the
                    // symbology cannot encode surfaces as an exception and the method returns
                    // null.
                    case "CODABAR":
                        iTextSharp.text.pdf.BarcodeCodabar codCodabar = new iTextSharp.text.pdf.BarcodeCodabar();
                        codCodabar.CodeType = iTextSharp.text.pdf.Barcode.CODABAR;
                        codCodabar.ChecksumText = true;
                        codCodabar.GenerateChecksum = true;
                        codCodabar.StartStopText = true;
                        codCodabar.Code = parText;
                        codCodabar.AltText = lEmpty ? parText : "";
                        cRet = codCodabar.CreateImageWithBarcode(parWriter.DirectContent, iTextSharp.text.BaseColor.Black, iTextSharp.text.BaseColor.Black);
                        break;
                    case "CODE128":
                        iTextSharp.text.pdf.Barcode128 codCode128 = new iTextSharp.text.pdf.Barcode128();
                        codCode128.CodeType = iTextSharp.text.pdf.Barcode128.CODE128;
                        codCode128.ChecksumText = true;
                        codCode128.GenerateChecksum = true;
                        codCode128.StartStopText = true;
                        codCode128.Code = parText;
                        codCode128.AltText = lEmpty ? parText : "";
                        cRet = codCode128.CreateImageWithBarcode(parWriter.DirectContent, iTextSharp.text.BaseColor.Black, iTextSharp.text.BaseColor.Black);

                        break;
                    case "CODE39":
                        iTextSharp.text.pdf.Barcode39 codCode39 = new iTextSharp.text.pdf.Barcode39();
                        codCode39.CodeType = iTextSharp.text.pdf.Barcode128.CODE128;
                        codCode39.ChecksumText = true;
                        codCode39.GenerateChecksum = true;
                        codCode39.StartStopText = true;
                        codCode39.Code = parText;
                        codCode39.AltText = lEmpty ? parText : "";
                        cRet = codCode39.CreateImageWithBarcode(parWriter.DirectContent, iTextSharp.text.BaseColor.Black, iTextSharp.text.BaseColor.Black);

                        break;
                    default:
                        break;
                }
            }
            catch
            {
                cRet = null;
            }
            parWriter.DirectContent.SetColorFill(BaseColor.Black);
            return cRet;
        }

        /// <summary>
        /// Returns the first path of the form folder\Prefix + N + ".pdf", counting N up from 0,
        /// that does not exist. Example: with BORD0.pdf and BORD1.pdf present and Prefix "BORD", it
        /// returns folder\BORD2.pdf. It only tests existence and creates nothing, so two calls
        /// before either file is written return the same name. A null cTempPath or any other
        /// exception yields an empty string.
        /// </summary>
        public static string GetTemptPdfFileName(string Prefix, string cTempPath)
        {
            var cRet = "";

            try
            {
                // A blank cTempPath selects the folder of the assembly containing this code,
                // whereas InitLocalFonts uses the entry assembly's folder.
                var cPath = cTempPath.Trim() != "" ? cTempPath : new FileInfo(Assembly.GetExecutingAssembly().Location).DirectoryName;

                long nProgr = 0;
                while (true)
                {
                    cRet = cPath + "\\" + Prefix + nProgr.ToString().Trim() + ".pdf";
                    if (!File.Exists(cRet))
                    {
                        break;
                    }
                    nProgr++;
                }
            }
            catch
            {
                cRet = "";
            }
            return cRet;
        }

        /// <summary>
        /// Creates or overwrites FileName with the bytes written so far and returns true whenever
        /// it returns; any I/O exception propagates to the caller.
        /// </summary>
        public bool SaveToFile(string FileName)
        {
            // Only the written content is saved; unused buffer capacity is not written.
            var Dati = oStream.ToArray();
            // The second argument only sizes the FileStream's internal buffer, using the capacity
            // of the memory buffer rather than the data length.
            var Stream = File.Create(FileName, oStream.GetBuffer().Length);
            Stream.Write(Dati, 0, Dati.Length);
            Stream.Flush();
            Stream.Close();
            Stream.Dispose();
            return true;
        }

        /// <summary>
        /// The returned stream starts at position 0 on a fixed-size array and is independent of
        /// this object, so the caller disposes it and it stays readable after Dispose here.
        /// </summary>
        public MemoryStream GetStream()
        {
            // Wraps a copy of the written content only, so the returned stream holds just the
            // PDF data.
            return new MemoryStream(oStream.ToArray());
        }

        /// <summary>
        /// The class does not implement IDisposable, so a using block cannot call this; it must be
        /// called explicitly. Exceptions from closing the stream are ignored, while those from the
        /// document or writer propagate.
        /// </summary>
        public void Dispose()
        {
            if (DocPdf != null)
                DocPdf.Dispose();

            if (Writer != null)
                Writer.Dispose();

            if (oStream != null)
            {
                try
                {
                    oStream.Close();
                    oStream.Dispose();
                }
                catch (Exception)
                {
                }
            }
        }
    }

    /// <summary>
    /// One column of a table layout: a field code, a header description, an integer percentage and
    /// an alignment that defaults to MiddleCenter.
    /// </summary>
    public class clsItemConfigCell
    {
        public string CodiceCampo = "";
        public string Descrizione = "";
        public int Percentuale = 0;
        public System.Drawing.ContentAlignment Align = System.Drawing.ContentAlignment.MiddleCenter;

        public clsItemConfigCell()
        {
        }

        public clsItemConfigCell(string cCodiceCampo, string cDescrizione, int nPercentuale, System.Drawing.ContentAlignment nAlign)
        {
            CodiceCampo = cCodiceCampo;
            Descrizione = cDescrizione;
            Percentuale = nPercentuale;
            Align = nAlign;
        }

        /// <summary>
        /// Converted from Align on every read, so changing Align is reflected immediately.
        /// </summary>
        public int PdfAling
        {
            get { return GetPdfAlign(Align); }
        }

        /// <summary>
        /// Keeps only the horizontal part of the System.Drawing alignment and drops the vertical
        /// one, so TopRight, MiddleRight and BottomRight all give ALIGN_RIGHT. Any value other than
        /// the nine named ones, such as a combined value, leaves the ALIGN_CENTER default.
        /// </summary>
        public static int GetPdfAlign(System.Drawing.ContentAlignment nAlign)
        {
            int nRes = Element.ALIGN_CENTER;

            switch (nAlign)
            {
                case System.Drawing.ContentAlignment.TopLeft:
                case System.Drawing.ContentAlignment.MiddleLeft:
                case System.Drawing.ContentAlignment.BottomLeft:
                    nRes = Element.ALIGN_LEFT;
                    break;
                case System.Drawing.ContentAlignment.TopCenter:
                case System.Drawing.ContentAlignment.MiddleCenter:
                case System.Drawing.ContentAlignment.BottomCenter:
                    nRes = Element.ALIGN_CENTER;
                    break;
                case System.Drawing.ContentAlignment.TopRight:
                case System.Drawing.ContentAlignment.MiddleRight:
                case System.Drawing.ContentAlignment.BottomRight:
                    nRes = Element.ALIGN_RIGHT;
                    break;
                default:
                    break;
            }
            return nRes;
        }


    }
}
