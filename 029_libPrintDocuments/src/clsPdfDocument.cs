/*
 * Wraps an iTextSharp A4 document that writes to a file and supplies PDF helpers: fonts chosen by
 * style, barcode images, a free temporary file name and a preview step. The constructor creates
 * the file at once and registers TrueType fonts from the entry program's folder, mapping
 * System.Drawing styles to them. GetFont then builds sized fonts from that map. The static members
 * need no instance: GetBarcode draws with any writer's content, GetTemptPdfFileName looks for an
 * unused name next to this library, and PrintPreviewPdf shows a file in the embedded viewer or
 * passes it to an external program.
 */
using System;
using System.Collections;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using EvPdfViewer;
using iTextSharp.text;
using iTextSharp.text.pdf;

namespace libPrintDocuments
{
    public class clsPdfDocument
    {
        public Document DocPdf;
        public PdfWriter Writer;
        /// <summary>
        /// This is shared by all callers. Once the embedded viewer reports ErrorXP or throws, it is
        /// set to false, and every later preview goes straight to the external program.
        /// </summary>
        public static bool TryEvPdfViewer = true;

        /// <summary>
        /// Keyed by System.Drawing.FontStyle; GetFont reuses only the family name of each stored
        /// iTextSharp font.
        /// </summary>
        private SortedList oFonts = new SortedList();
        public clsPdfDocument(string FilePdf)
        {
            DocPdf = new Document(iTextSharp.text.PageSize.A4);
            // FileMode.Create replaces any existing file of that name. Content can be added only
            // after DocPdf has been opened.
            Writer = PdfWriter.GetInstance(DocPdf, new FileStream(FilePdf, FileMode.Create));
            InitLocalFonts();
        }

        private void InitLocalFonts()
        {
            oFonts = new SortedList();
            try
            {
                // Fonts are looked up in the folder of the entry program, not in the folder of
                // this library. Registration and lookup share one try block, so a step that throws
                // skips everything after it, and those styles get no entry in the map.
                var oAsmInfo = new FileInfo(Assembly.GetEntryAssembly().Location);
                string cPathFonts = oAsmInfo.DirectoryName;
                FontFactory.Register(cPathFonts + "\\SWZ721C.TTF", "SWISS");
                FontFactory.Register(cPathFonts + "\\SWZ721BC.TTF", "SWISS_B");
                FontFactory.Register(cPathFonts + "\\SWZ721CI.TTF", "SWISS_I");
                FontFactory.Register(cPathFonts + "\\SW721BCI.TTF", "SWISS_BI");


                // Bold | Italic is its own key, so the combined style finds the bold-italic face
                // rather than only the bold or only the italic one.
                oFonts.Add(System.Drawing.FontStyle.Regular, FontFactory.GetFont("SWISS"));
                oFonts.Add(System.Drawing.FontStyle.Bold, FontFactory.GetFont("SWISS_B"));
                oFonts.Add(System.Drawing.FontStyle.Italic, FontFactory.GetFont("SWISS_I"));
                oFonts.Add(System.Drawing.FontStyle.Bold | System.Drawing.FontStyle.Italic, FontFactory.GetFont("SWISS_BI"));
            }
            catch
            {

            }
        }

        /// <summary>
        /// Helvetica is used when the style has no registered font, for example Underline, when
        /// loading failed before any font was added (the font files are not next to the program),
        /// or when the lookup itself throws.
        /// </summary>
        public Font GetFont(System.Drawing.FontStyle Style, int Size)
        {
            Font oFont = null;
            try
            {
                // Size and style are applied again on every call. The FontStyle enum is cast to
                // int and passed as iTextSharp's style flags, whose bit values match those of
                // System.Drawing (Bold 1, Italic 2, Underline 4, Strikeout 8).
                if (oFonts.ContainsKey(Style))
                    oFont = FontFactory.GetFont(((Font)oFonts[Style]).Familyname, Size, (int)Style);
                else
                    oFont = FontFactory.GetFont("Helvetica", Size, (int)Style);
            }
            catch
            {
                oFont = FontFactory.GetFont("Helvetica", Size, (int)Style);
            }
            return oFont;
        }
        #region " Codici a barre "
        /// <summary>
        /// This overload passes -1 as the width, which the CODE128 branch treats as "keep the
        /// default".
        /// </summary>
        public static iTextSharp.text.Image GetBarcode(PdfWriter parWriter, string parText, string parType, float barHeight)
        {
            return GetBarcode(parWriter, parText, parType, barHeight, -1);
        }

        /// <summary>
        /// Returns null for an unknown type, for EAN text that is not all digits of the exact
        /// length, and whenever the barcode library throws, so callers must check for null. A
        /// barHeight of zero or less keeps each barcode's own default height.
        /// </summary>
        public static iTextSharp.text.Image GetBarcode(PdfWriter parWriter, string parText, string parType, float barHeight, float barWidth)
        {
            iTextSharp.text.Image img = null;
            bool lAltText = true;
            PdfContentByte cb = parWriter.DirectContent;
            // The fill colour is white while the barcode is built and is set back to black before
            // returning. That reset runs after both success and failure, because the catch does
            // not return.
            cb.SetColorFill(BaseColor.White);
            try
            {
                switch (parType)
                {
                    case "EAN13":
                        var oRegEan13 = new Regex(@"^[0-9]*$");
                        // The pattern also matches an empty string, so the length test is what
                        // rejects short input: 13 digits pass, while 12 digits leave img null.
                        if (oRegEan13.IsMatch(parText) && parText.Length == 13)
                        {
                            var barcode = new BarcodeEan() { CodeType = BarcodeEan.EAN13, ChecksumText = true, GenerateChecksum = true, StartStopText = true, Code = parText, AltText = lAltText ? parText : ("") };
                            barcode.BarHeight = barHeight <= 0 ? barcode.BarHeight : barHeight;
                            img = barcode.CreateImageWithBarcode(cb, iTextSharp.text.BaseColor.Black, BaseColor.Black);
                        }
                        break;
                    case "EAN8":
                        var oRegEan8 = new Regex(@"^[0-9]*$");
                        if (oRegEan8.IsMatch(parText) && parText.Length == 8)
                        {
                            var barcode = new BarcodeEan() { CodeType = BarcodeEan.EAN8, ChecksumText = true, GenerateChecksum = true, StartStopText = true, Code = parText, AltText = lAltText ? parText : ("") };
                            barcode.BarHeight = barHeight <= 0 ? barcode.BarHeight : barHeight;
                            img = barcode.CreateImageWithBarcode(cb, iTextSharp.text.BaseColor.Black, BaseColor.Black);
                        }

                        break;

                    case "CODABAR":
                        // CODABAR, CODE128 and CODE39 take the text without any format check here.
                        // If the library throws on it, the result is null.
                        var barcodeCo = new BarcodeCodabar() { CodeType = BarcodeCodabar.CODABAR, ChecksumText = true, GenerateChecksum = true, StartStopText = true, Code = parText, AltText = lAltText ? parText : ("") };
                        barcodeCo.BarHeight = barHeight <= 0 ? barcodeCo.BarHeight : barHeight;
                        img = barcodeCo.CreateImageWithBarcode(cb, iTextSharp.text.BaseColor.Black, BaseColor.Black);
                        break;

                    case "CODE128":

                        var barcode128 = new Barcode128() { CodeType = Barcode128.CODE128, ChecksumText = true, GenerateChecksum = true, StartStopText = true, Code = parText, AltText = lAltText ? parText : ("") };
                        barcode128.BarHeight = barHeight <= 0 ? barcode128.BarHeight : barHeight;
                        // Only a positive barWidth changes the barcode's Size property. The -1
                        // from the shorter overload leaves the default in place.
                        if (barWidth > 0)
                            barcode128.Size = barWidth;

                        img = barcode128.CreateImageWithBarcode(cb, iTextSharp.text.BaseColor.Black, BaseColor.Black);
                        break;

                    case "CODE39":

                        var barcode39 = new Barcode39() { CodeType = Barcode39.CODE128, ChecksumText = true, GenerateChecksum = true, StartStopText = true, Code = parText, AltText = lAltText ? parText : ("") };
                        barcode39.BarHeight = barHeight <= 0 ? barcode39.BarHeight : barHeight;
                        img = barcode39.CreateImageWithBarcode(cb, BaseColor.Black, BaseColor.Black);
                        break;

                }
            }
            catch
            {
                img = null;
            }

            cb.SetColorFill(BaseColor.Black);
            return img;
        }
        #endregion

        /// <summary>
        /// Tries Prefix0.pdf, Prefix1.pdf and so on in the folder of this library (the executing
        /// assembly, unlike the font folder) and returns the first name not yet present. For
        /// example, with Temp0.pdf and Temp1.pdf present it returns Temp2.pdf. No file is created.
        /// If the path lookup throws, the result is an empty string.
        /// </summary>
        public static string GetTemptPdfFileName(string Prefix)
        {
            string oFilePdf = "";
            try
            {
                var oCurFile = new FileInfo(Assembly.GetExecutingAssembly().Location);
                long i = 0;
                while (true)
                {
                    oFilePdf = oCurFile.DirectoryName + "\\" + Prefix + i.ToString().Trim() + ".pdf";
                    if (!File.Exists(oFilePdf))
                        break;

                    i = i + 1;
                }
            }
            catch
            {
                oFilePdf = "";
            }
            return oFilePdf;
        }

        /// <summary>
        /// Blocks until the preview ends: the embedded viewer runs as a modal dialog, and the
        /// fallback waits for the started process to exit.
        /// </summary>
        public static void PrintPreviewPdf(string cFile)
        {
            bool lErrorXP = false;

            if (TryEvPdfViewer)
            {
                try
                {
                    MainForm oPdfViewer = new MainForm(cFile);
                    // The viewer stays on top except while a debugger is attached.
                    oPdfViewer.TopMost = !Debugger.IsAttached;
                    oPdfViewer.ShowDialog();
                    // The viewer's ErrorXP flag, read after the dialog closes, decides whether to
                    // fall back to the external program.
                    lErrorXP = oPdfViewer.ErrorXP;

                    oPdfViewer.Close();
                    oPdfViewer.Dispose();
                }
                catch (Exception)
                {
                    lErrorXP = true;
                }
            }

            // The fallback starts the file name itself as the process, so it depends on the system
            // opening the file with the program associated with .pdf files. Failures here are
            // ignored, and then nothing is shown.
            if (lErrorXP)
            {
                TryEvPdfViewer = false;
                try
                {
                    var oProcess = new Process();
                    oProcess.StartInfo.FileName = cFile;
                    oProcess.Start();
                    try
                    {
                        // WaitForExit throws when Start gave no process to track, for example when
                        // an already running program takes the file. That error is ignored and the
                        // method simply returns.
                        oProcess.WaitForExit();
                    }
                    catch (Exception)
                    {

                    }
                }
                catch (Exception)
                {

                }
            }

        }

    }
}
