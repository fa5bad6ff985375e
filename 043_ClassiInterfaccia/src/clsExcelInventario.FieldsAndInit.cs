/*
 * Holds the shared state for printing an inventory document to an Excel sheet. Init supplies the
 * database connection and document id, and the fields fix the sheet's column layout, a currency
 * format and the interop placeholder value. ChiaveDLL gives a fixed key and Result exposes the
 * result text.
 */
using System;
using System.Windows.Forms;
using Microsoft.Office.Interop.Excel;
using ClassiArticolo.ClassiArticoli;
using Priradex.Data;

    public partial class clsExcelInventario : IClassInventarioPrint
    {
        private IConnection oConnection;
        private long nIdDoc;
        private long nIdTipoInventario;
        /// <summary>
        /// Both dates start at DateTime.MinValue, and nothing shown here sets them.
        /// </summary>
        private DateTime dDataInventario = DateTime.MinValue;
        private DateTime dDataInventarioPrecedente = DateTime.MinValue;
        private String cDescCinema = "";
        private String cResult = "";
        /// <summary>
        /// Column numbers are 1-based; columns 3 to 5 have no field, and MIN_COL and MAX_COL span 1
        /// to 18, from CODICEA to QTA_DFP.
        /// </summary>
        private int nCol_CODICEA = 1;
        private int nCol_DESCRIZ = 2;
        private int nCol_UNITADM = 6;
        private int nCol_QTA_INI = 7;
        private int nCol_QTA_ENT = 8;
        private int nCol_QTA_AUT = 9;
        private int nCol_QTA_RES = 10;
        private int nCol_QTA_VEN = 11;
        private int nCol_QTA_DAN = 12;
        private int nCol_QTA_TRA = 13;
        private int nCol_QTA_USC = 14;
        private int nCol_QTA_ATT = 15;
        private int nCol_QTA_CNT = 16;
        private int nCol_QTA_DFV = 17;
        private int nCol_QTA_DFP = 18;
        private int nCol_MIN_COL = 1;
        private int nCol_MAX_COL = 18;
        /// <summary>
        /// Uses a dot for thousands and a comma for decimals.
        /// </summary>
        private String cCurrencyFormat = "€ #.##0,00";
        /// <summary>
        /// Missing.Value stands in for omitted optional arguments in COM interop calls.
        /// </summary>
        private Object misValue = System.Reflection.Missing.Value;

        public clsExcelInventario()
        {
        }

        /// <summary>
        /// Only stores both values, with no check, so a null connection is accepted.
        /// </summary>
        public void Init(IConnection Con, long IdDoc)
        {
            oConnection = Con;
            nIdDoc = IdDoc;
        }

        public String ChiaveDLL
        {
            get
            {
                return "clsExcelInventario";
            }
        }

        public String Result
        {
            get
            {
                // Empty string until something assigns cResult.
                return cResult;
            }
        }
    }
