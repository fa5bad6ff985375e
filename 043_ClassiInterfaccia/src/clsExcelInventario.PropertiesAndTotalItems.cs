/*
 * Reads settings from the proprieta_generali table through the shared oConnection and turns them
 * into total definitions. GetProprietaGenerale returns one named value, while
 * GetInventarioTotaliVariabili builds a SortedList of clsTotale objects, each parsed from an
 * INVENTARIO_VIEW_TOTVAR row's "valore" text.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using ClassiArticolo.ClassiArticoli;
using Excel = Microsoft.Office.Interop.Excel;
using Microsoft.Win32;

public partial class clsExcelInventario : ClassiArticolo.ClassiArticoli.IClassInventarioPrint
{
	private string GetProprietaGenerale(string Proprieta)
	{
		string result = "";
		string sSQL = "select * from proprieta_generali where proprieta = :pPROPRIETA";
		Priradex.Data.IRecordSet oRs = (Priradex.Data.IRecordSet)oConnection.ExecuteQuery(sSQL ,new Priradex.Data.clsParameters(":pPROPRIETA", Proprieta));
		// Only the first matching row is read; with no row or a null valore the result stays an
		// empty string.
		if (!(oRs.EOF) && !(oRs.Fields("valore").IsNull))
		{
			result = oRs.Fields("valore").Value.ToString();
		}
		oRs.Close();
		return result;
	}

	private SortedList GetInventarioTotaliVariabili()
	{
		SortedList result = new SortedList();
		string sSQL = "select * from proprieta_generali where proprieta = 'INVENTARIO_VIEW_TOTVAR'";
		Priradex.Data.IRecordSet oRs = (Priradex.Data.IRecordSet)oConnection.ExecuteQuery(sSQL);
		while(!oRs.EOF)
		{
			string sKey = oRs.Fields("valore").Value.ToString();
			// The key is the current count, so entries are numbered 0, 1, 2 in the order the rows
			// arrive.
			result.Add(result.Count, new clsTotale(sKey));
			oRs.MoveNext();
		}
		return result;
	}

	private string GetQuerySimulazione()
	{
		return "";
	}

	private class clsTotale
	{
		public string cChiave = "";
		public decimal nLordo;
		public decimal nNetto;
		public int nCol;
		public bool lVisible;
		public string cDesc = "";
		public string cVar1 = "";
		public string cOper = "";
		public string cVar2 = "";
		public string cTipo ="";
		public string cView ="";
		#region Constructors

		public clsTotale()
		{
		}

        public clsTotale(string cKey, int nCol, string cDesc, decimal nNetto, decimal nLordo)
		{
			// Drops the fixed-total prefix, so "INVENTARIO_VIEW_TOTFIX_ABC" becomes key "ABC".
			cChiave = cKey.Replace("INVENTARIO_VIEW_TOTFIX_","");
			this.nCol = nCol;
			this.cDesc = cDesc;
			// A column of zero or less makes the total hidden.
			lVisible = nCol > 0;
			this.nNetto = nNetto;
			this.nLordo = nLordo;
		}

        public clsTotale(string cValore)
        {
            if (cValore.Contains("=") )
            {
                // Text before '=' loses its first four characters to become both description and
                // key; "TOT_ABC=A|+|B|N|TRUE" gives cDesc "ABC", cVar1 "A", cOper "+", cVar2 "B",
                // cTipo "N", cView "TRUE".
                cDesc = cValore.Split(new char[] { '=' })[0].Substring(4);
                cChiave = cDesc;
                if (cValore.Split(new char[] { '=' })[1].Contains("|"))
                {
                    cVar1 = cValore.Split(new char[] { '=' })[1].Split(new char[] { '|' })[0];
                    cOper = cValore.Split(new char[] { '=' })[1].Split(new char[] { '|' })[1];
                    cVar2 = cValore.Split(new char[] { '=' })[1].Split(new char[] { '|' })[2];
                    cTipo = cValore.Split(new char[] { '=' })[1].Split(new char[] { '|' })[3];
                    cView = cValore.Split(new char[] { '=' })[1].Split(new char[] { '|' })[4];
                }
            }
            // Visible only when the fifth part is exactly "TRUE"; text without '=' leaves cView
            // empty and the total hidden.
            lVisible = cView == "TRUE";
        }

		#endregion
	}
}
