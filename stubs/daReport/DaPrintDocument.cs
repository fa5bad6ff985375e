// Stand-in for the daReport report library (see the README): a PrintDocument that prints the data
// tables added to it, one line a row under the columns' names, with the layout file's title; the
// layout's <section table=".." title=".."> elements, with their <column name=".." label=".."/>,
// pick and order the tables and columns (fields="true": one "label: value" line a column of the
// first row). Setting PdfFileName writes the same report to that PDF file through iTextSharp.
// Only the members the suite calls.
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.Text;
using System.Xml;
using iTextSharp.text;
using iTextSharp.text.pdf;
using Font = System.Drawing.Font;

namespace daReport
{
    public class DaPrintDocument : PrintDocument
    {
        private readonly List<DataTable> oTables = new List<DataTable>();
        private readonly List<string> oLines = new List<string>();
        private string cTitle = "";
        private int nLine;
        private XmlNodeList oSections;

        public void AddData(DataTable Table)
        {
            oTables.Add(Table);
        }

        /// <summary>The report layout; its "title" attribute, if any, heads the pages.</summary>
        public void setXML(string FileName)
        {
            try
            {
                XmlDocument oDoc = new XmlDocument();
                oDoc.Load(FileName);
                XmlAttribute oTitle = oDoc.DocumentElement.Attributes["title"];
                cTitle = oTitle != null ? oTitle.Value : "";
                oSections = oDoc.DocumentElement.SelectNodes("section");
            }
            catch (Exception)
            {
                cTitle = "";
                oSections = null;
            }
        }

        /// <summary>Writes the report, laid out as printed, to this PDF file.</summary>
        public string PdfFileName
        {
            get { return cPdfFileName; }
            set
            {
                cPdfFileName = value;
                Document oPdf = new Document(PageSize.A4);
                using (System.IO.FileStream oFile = new System.IO.FileStream(value, System.IO.FileMode.Create))
                {
                    PdfWriter.GetInstance(oPdf, oFile);
                    oPdf.Open();
                    foreach (string cLine in BuildLines())
                        oPdf.Add(new Paragraph(cLine == "" ? " " : cLine, FontFactory.GetFont(FontFactory.COURIER, 8)));
                    oPdf.Close();
                }
            }
        }
        private string cPdfFileName = "";

        /// <summary>The layout's sections: (table, heading, columns as name/label, fields) in order.</summary>
        private List<Tuple<DataTable, string, List<KeyValuePair<string, string>>, bool>> Layout()
        {
            var oList = new List<Tuple<DataTable, string, List<KeyValuePair<string, string>>, bool>>();
            if (oSections == null || oSections.Count == 0)
            {
                foreach (DataTable oTable in oTables)
                {
                    var oCols = new List<KeyValuePair<string, string>>();
                    foreach (DataColumn oCol in oTable.Columns) oCols.Add(new KeyValuePair<string, string>(oCol.ColumnName, oCol.ColumnName));
                    oList.Add(Tuple.Create(oTable, oTable.TableName, oCols, false));
                }
                return oList;
            }
            foreach (XmlElement oSection in oSections)
            {
                DataTable oTable = oTables.Find(t => string.Equals(t.TableName, oSection.GetAttribute("table"), StringComparison.OrdinalIgnoreCase));
                if (oTable == null) continue;
                var oCols = new List<KeyValuePair<string, string>>();
                foreach (XmlElement oCol in oSection.SelectNodes("column"))
                    if (oTable.Columns.Contains(oCol.GetAttribute("name")))
                        oCols.Add(new KeyValuePair<string, string>(oCol.GetAttribute("name"), oCol.HasAttribute("label") ? oCol.GetAttribute("label") : oCol.GetAttribute("name")));
                oList.Add(Tuple.Create(oTable, oSection.GetAttribute("title"), oCols, oSection.GetAttribute("fields") == "true"));
            }
            return oList;
        }

        private List<string> BuildLines()
        {
            List<string> oResult = new List<string>();
            if (cTitle != "") oResult.Add(cTitle);
            foreach (var oSection in Layout())
            {
                oResult.Add("");
                oResult.Add(oSection.Item2);
                if (oSection.Item4)
                {
                    if (oSection.Item1.Rows.Count > 0)
                        foreach (var oCol in oSection.Item3) oResult.Add(oCol.Value + ": " + Convert.ToString(oSection.Item1.Rows[0][oCol.Key]));
                    continue;
                }
                StringBuilder oHead = new StringBuilder();
                foreach (var oCol in oSection.Item3) oHead.Append(oCol.Value).Append("  ");
                oResult.Add(oHead.ToString());
                foreach (DataRow oRow in oSection.Item1.Rows)
                {
                    StringBuilder oText = new StringBuilder();
                    foreach (var oCol in oSection.Item3) oText.Append(Convert.ToString(oRow[oCol.Key])).Append("  ");
                    oResult.Add(oText.ToString());
                }
            }
            return oResult;
        }

        protected override void OnBeginPrint(PrintEventArgs e)
        {
            base.OnBeginPrint(e);
            oLines.Clear();
            nLine = 0;
            oLines.AddRange(BuildLines());
        }

        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            base.OnPrintPage(e);
            using (Font oFont = new Font("Courier New", 8F))
            {
                float y = e.MarginBounds.Top;
                float h = oFont.GetHeight(e.Graphics);
                while (nLine < oLines.Count && y + h <= e.MarginBounds.Bottom)
                {
                    e.Graphics.DrawString(oLines[nLine++], oFont, Brushes.Black, e.MarginBounds.Left, y);
                    y += h;
                }
            }
            e.HasMorePages = nLine < oLines.Count;
        }
    }
}
