// Stand-in for the daReport report library (see the README): a PrintDocument that prints the data
// tables added to it, one line a row under the columns' names, with the layout file's title. Only
// the members the suite calls.
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Drawing.Printing;
using System.Text;
using System.Xml;

namespace daReport
{
    public class DaPrintDocument : PrintDocument
    {
        private readonly List<DataTable> oTables = new List<DataTable>();
        private readonly List<string> oLines = new List<string>();
        private string cTitle = "";
        private int nLine;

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
            }
            catch (Exception)
            {
                cTitle = "";
            }
        }

        protected override void OnBeginPrint(PrintEventArgs e)
        {
            base.OnBeginPrint(e);
            oLines.Clear();
            nLine = 0;
            if (cTitle != "") oLines.Add(cTitle);
            foreach (DataTable oTable in oTables)
            {
                oLines.Add("");
                oLines.Add(oTable.TableName);
                StringBuilder oHead = new StringBuilder();
                foreach (DataColumn oCol in oTable.Columns) oHead.Append(oCol.ColumnName).Append("  ");
                oLines.Add(oHead.ToString());
                foreach (DataRow oRow in oTable.Rows)
                {
                    StringBuilder oText = new StringBuilder();
                    foreach (object oValue in oRow.ItemArray) oText.Append(Convert.ToString(oValue)).Append("  ");
                    oLines.Add(oText.ToString());
                }
            }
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
