/*
 * Shows a PDF in the preview window, either after sending it to the named printer or, when no
 * printer is given, only for viewing. Returns false when any step throws, including on a null
 * printer name, and true otherwise.
 */
using System;
using System.Windows.Forms;

namespace libPrintDocuments
{
    public static class clsPrintPdfPreview
    {
        public static bool PreviewAndPrint(string cFile, string cPrinter)
        {
            bool lOk = true;
            try
            {
                // A blank printer name means the file is only viewed.
                if (cPrinter.Trim() != "")
                {
                    frmPrinterPreviewBrowser frmAxPDF = new frmPrinterPreviewBrowser();
                    frmAxPDF.Print(cFile, cPrinter);
                    frmAxPDF.ShowDialog();
                    frmAxPDF.Close();
                    frmAxPDF.Dispose();
                }
                else
                {
                    frmPrinterPreviewBrowser frmAxPDF = new frmPrinterPreviewBrowser();
                    frmAxPDF.FileName = cFile;
                    frmAxPDF.ShowDialog();
                    frmAxPDF.Close();
                    frmAxPDF.Dispose();
                    lOk = true;
                }
            }
            catch
            {
                lOk = false;
            }
            return lOk;
        }
    }
}
