/*
 * Builds the data an Excel inventory printout relies on: the SQL that lists every article line of
 * one inventory document, the document's reference data, and running cost totals per macro
 * category. GetQueryInventario only returns SQL text with a :pIDDOC placeholder; the caller binds
 * and runs it. InitRiferimentiInventario reads nIdDoc and fills nIdTipoInventario,
 * dDataInventario, dDataInventarioPrecedente and cDescCinema through the shared oConnection.
 * AddMacroCategoriaValue is meant to be called once per row of the inventory query, since it reads
 * macro_categoria and the twenty-two net and gross cost columns that query selects.
 */
using System;
using System.Linq;
using System.Text;
using System.Collections.Generic;
using System.Windows.Forms;
using Priradex.Data;
using ClassiArticolo;
using ClassiArticolo.ClassiArticoli;

using Excel = Microsoft.Office.Interop.Excel;

public partial class clsExcelInventario : IClassInventarioPrint
{
    #region metodi di utilità interna
    
    /// <summary>
    /// Adds the cost columns of the current recordset row to the totals kept for that row's macro
    /// category, creating the category's counters on first sight. Each dictionary key doubles as
    /// the column name read from oRS, so a key added here must exist as a column in the recordset.
    /// </summary>
    private void AddMacroCategoriaValue(Dictionary<string, Dictionary<string, decimal>> oMacroCategorie, IRecordSet oRS)
    {
        // The query maps a missing external code to a single space, so uncoded categories all
        // share the key " ".
        string cMacroCategoria = oRS.Fields("macro_categoria").Value.ToString();
        if (!oMacroCategorie.ContainsKey(cMacroCategoria))
        {
            // First row of a category: eleven net-cost and eleven gross-cost counters all start at
            // zero.
            oMacroCategorie.Add(cMacroCategoria, new Dictionary<string, decimal>());
            oMacroCategorie[cMacroCategoria].Add("costo_netto_iniziale", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_netto_entrato", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_netto_entrato_auto", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_netto_entrato_resi", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_netto_consumato", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_netto_deperito", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_netto_trasferito", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_netto_uscito", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_netto_atteso", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_netto_contato", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_netto_diff", decimal.Parse("0"));
            
            oMacroCategorie[cMacroCategoria].Add("costo_lordo_iniziale", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_lordo_entrato", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_lordo_entrato_auto", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_lordo_entrato_resi", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_lordo_consumato", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_lordo_deperito", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_lordo_trasferito", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_lordo_uscito", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_lordo_atteso", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_lordo_contato", decimal.Parse("0"));
            oMacroCategorie[cMacroCategoria].Add("costo_lordo_diff", decimal.Parse("0"));
        }

        // Sums are written into a copy so the dictionary being enumerated below is never modified
        // during its own foreach.
        Dictionary<string, decimal> oDatiMacroCategoria = new Dictionary<string, decimal>();
        foreach (KeyValuePair<string, decimal> oKeyValue in oMacroCategorie[cMacroCategoria])
        {
            oDatiMacroCategoria.Add(oKeyValue.Key, oKeyValue.Value);
        }
        foreach (KeyValuePair<string, decimal> oKeyValue in oMacroCategorie[cMacroCategoria])
        {
            // A null column leaves that total unchanged instead of failing the parse.
            if (!oRS.Fields(oKeyValue.Key).IsNull)
            {
                // Example: costo_netto_entrato total 10.50 and this row holding 2.25 gives 12.75.
                // The value goes through ToString and decimal.Parse, so it is read with the
                // current culture's number format.
                decimal nValue = decimal.Parse(oRS.Fields(oKeyValue.Key).Value.ToString());
                oDatiMacroCategoria[oKeyValue.Key] += nValue;
            }
        }
        // Replaces the category's totals with the updated copy.
        oMacroCategorie[cMacroCategoria] = oDatiMacroCategoria;
    }
    
    /// <summary>
    /// Returns a UNION ALL of two identical selects: one over INVENTARIO (final rows, PROVVISORIO =
    /// 0) and one over INVENTARIO_PROVVISORIO (provisional rows, PROVVISORIO = 1). Both branches
    /// bind the same :pIDDOC value, so the caller supplies it once.
    /// </summary>
    private string GetQueryInventario()
    {
        StringBuilder oSb = new StringBuilder();

        oSb.Append(" SELECT * FROM (");
        oSb.Append(" SELECT");

        // NVL turns a missing decode row into ' ', which is the key AddMacroCategoriaValue groups
        // under.
        oSb.Append(" NVL(DCA.COD_EXTERN, ' ') AS MACRO_CATEGORIA,");
        oSb.Append(" CA.DESCR AS CATEGORIA,");
        oSb.Append(" A.CODICE AS CODICE,");
        // Articles without a bar code show their code instead.
        oSb.Append(" NVL(A.BAR_CODE,A.CODICE) AS BAR_CODE,");
        oSb.Append(" A.DESCR AS ARTICOLO,");
        oSb.Append(" S.SIGLA,");
        // Constant flag telling which table a row came from after the union.
        oSb.Append(" 0 AS PROVVISORIO,");

        oSb.Append(" I.IDINVENTARIO,");
        oSb.Append(" I.DATA_INVENTARIO,");
        oSb.Append(" I.IDARTICOLO,");
        oSb.Append(" I.COSTO_LORDO,");
        oSb.Append(" I.COSTO_NETTO,");
        oSb.Append(" I.IDTIP_DOC_INVENTARIO,");
        oSb.Append(" I.DATA_INVENTARIO_PRECEDENTE,");
        oSb.Append(" I.IDINVENTARIO_PRECEDENTE,");
        oSb.Append(" I.QTA_INIZIALE,");
        oSb.Append(" I.QTA_ENTRATA,");
        oSb.Append(" I.QTA_ENTRATA_AUTO,");
        oSb.Append(" I.QTA_ENTRATA_RESI,");
        oSb.Append(" I.QTA_USCITA,");
        oSb.Append(" I.QTA_DEPERITA,");
        oSb.Append(" I.QTA_TRASFERITA,");
        oSb.Append(" I.QTA_CONSUMATA,");
        oSb.Append(" I.QTA_ATTESA,");
        oSb.Append(" I.QTA_CONTATA,");
        oSb.Append(" I.DIFFERENZA,");
        oSb.Append(" I.COSTO_LORDO_INIZIALE,");
        oSb.Append(" I.COSTO_LORDO_ENTRATO,");
        oSb.Append(" I.COSTO_LORDO_ENTRATO_AUTO,");
        oSb.Append(" I.COSTO_LORDO_ENTRATO_RESI,");
        oSb.Append(" I.COSTO_LORDO_USCITO,");
        oSb.Append(" I.COSTO_LORDO_DEPERITO,");
        oSb.Append(" I.COSTO_LORDO_TRASFERITO,");
        oSb.Append(" I.COSTO_LORDO_CONSUMATO,");
        oSb.Append(" I.COSTO_LORDO_ATTESO,");
        oSb.Append(" I.COSTO_LORDO_CONTATO,");
        oSb.Append(" I.COSTO_LORDO_DIFF,");
        oSb.Append(" I.COSTO_NETTO_INIZIALE,");
        oSb.Append(" I.COSTO_NETTO_ENTRATO,");
        oSb.Append(" I.COSTO_NETTO_ENTRATO_AUTO,");
        oSb.Append(" I.COSTO_NETTO_ENTRATO_RESI,");
        oSb.Append(" I.COSTO_NETTO_USCITO,");
        oSb.Append(" I.COSTO_NETTO_DEPERITO,");
        oSb.Append(" I.COSTO_NETTO_TRASFERITO,");
        oSb.Append(" I.COSTO_NETTO_CONSUMATO,");
        oSb.Append(" I.COSTO_NETTO_ATTESO,");
        oSb.Append(" I.COSTO_NETTO_CONTATO,");
        oSb.Append(" I.COSTO_NETTO_DIFF");

        oSb.Append(" FROM");
        // Oracle-style comma joins; the join conditions are in the WHERE clause below.
        oSb.Append(" CATEGORIA_ARTICOLI CA, DECODE_CATEGORIA_ARTICOLI DCA, ");
        // Inline view A yields one row per article from ARTICOLI and V_RICERCA_ARTICOLI; DISTINCT
        // together with GROUP BY on every selected column collapses duplicate rows the view may
        // return for the same article.
        oSb.Append(" (SELECT");
        oSb.Append("  DISTINCT V_RICERCA_ARTICOLI.IDARTICOLO,");
        oSb.Append("  V_RICERCA_ARTICOLI.CODICE,");
        oSb.Append("  V_RICERCA_ARTICOLI.BAR_CODE,");
        oSb.Append("  V_RICERCA_ARTICOLI.DESCRIZIONE_ESTESA AS DESCR,");
        oSb.Append("  ARTICOLI.IDCATEGORIA,");
        oSb.Append("  ARTICOLI.IDUDM,");
        oSb.Append("  ARTICOLI.SCALA_UDM");
        oSb.Append("  FROM");
        oSb.Append("  ARTICOLI, V_RICERCA_ARTICOLI");
        oSb.Append("  WHERE");
        oSb.Append("  ARTICOLI.IDARTICOLO = V_RICERCA_ARTICOLI.IDARTICOLO");
        oSb.Append("  GROUP BY");
        oSb.Append("  V_RICERCA_ARTICOLI.IDARTICOLO,");
        oSb.Append("  V_RICERCA_ARTICOLI.CODICE,");
        oSb.Append("  V_RICERCA_ARTICOLI.BAR_CODE,");
        oSb.Append("  V_RICERCA_ARTICOLI.DESCRIZIONE_ESTESA,");
        oSb.Append("  ARTICOLI.IDCATEGORIA,");
        oSb.Append("  ARTICOLI.IDUDM,");
        oSb.Append("  ARTICOLI.SCALA_UDM) A,");
        // SCALA_UDM is matched on both IDUDM and SCALA_UDM to pick up the unit label SIGLA.
        oSb.Append(" SCALA_UDM S, INVENTARIO I");
        oSb.Append(" WHERE");
        oSb.Append(" A.IDCATEGORIA = CA.IDCATEGORIA");
        oSb.Append(" AND");
        oSb.Append(" I.IDARTICOLO = A.IDARTICOLO");
        oSb.Append(" AND");
        oSb.Append(" A.IDUDM = S.IDUDM");
        oSb.Append(" AND");
        oSb.Append(" A.SCALA_UDM = S.SCALA_UDM");
        oSb.Append(" AND");
        // Only rows of the requested inventory document.
        oSb.Append(" I.IDINVENTARIO = :pIDDOC");
        oSb.Append(" AND");
        // Outer join: categories with no decode row are still listed rather than dropped.
        oSb.Append(" CA.IDCATEGORIA = DCA.IDCATEGORIA(+)");

        // UNION ALL keeps every row, so an article present in both tables appears twice, once per
        // PROVVISORIO value.
        oSb.Append(" UNION ALL");

        oSb.Append(" SELECT");

        oSb.Append(" NVL(DCA.COD_EXTERN, ' ') AS MACRO_CATEGORIA,");
        oSb.Append(" CA.DESCR AS CATEGORIA,");
        oSb.Append(" A.CODICE AS CODICE,");
        oSb.Append(" NVL(A.BAR_CODE,A.CODICE) AS BAR_CODE,");
        oSb.Append(" A.DESCR AS ARTICOLO,");
        oSb.Append(" S.SIGLA,");
        oSb.Append(" 1 AS PROVVISORIO,");

        oSb.Append(" I.IDINVENTARIO,");
        oSb.Append(" I.DATA_INVENTARIO,");
        oSb.Append(" I.IDARTICOLO,");
        oSb.Append(" I.COSTO_LORDO,");
        oSb.Append(" I.COSTO_NETTO,");
        oSb.Append(" I.IDTIP_DOC_INVENTARIO,");
        oSb.Append(" I.DATA_INVENTARIO_PRECEDENTE,");
        oSb.Append(" I.IDINVENTARIO_PRECEDENTE,");
        oSb.Append(" I.QTA_INIZIALE,");
        oSb.Append(" I.QTA_ENTRATA,");
        oSb.Append(" I.QTA_ENTRATA_AUTO,");
        oSb.Append(" I.QTA_ENTRATA_RESI,");
        oSb.Append(" I.QTA_USCITA,");
        oSb.Append(" I.QTA_DEPERITA,");
        oSb.Append(" I.QTA_TRASFERITA,");
        oSb.Append(" I.QTA_CONSUMATA,");
        oSb.Append(" I.QTA_ATTESA,");
        oSb.Append(" I.QTA_CONTATA,");
        oSb.Append(" I.DIFFERENZA,");
        oSb.Append(" I.COSTO_LORDO_INIZIALE,");
        oSb.Append(" I.COSTO_LORDO_ENTRATO,");
        oSb.Append(" I.COSTO_LORDO_ENTRATO_AUTO,");
        oSb.Append(" I.COSTO_LORDO_ENTRATO_RESI,");
        oSb.Append(" I.COSTO_LORDO_USCITO,");
        oSb.Append(" I.COSTO_LORDO_DEPERITO,");
        oSb.Append(" I.COSTO_LORDO_TRASFERITO,");
        oSb.Append(" I.COSTO_LORDO_CONSUMATO,");
        oSb.Append(" I.COSTO_LORDO_ATTESO,");
        oSb.Append(" I.COSTO_LORDO_CONTATO,");
        oSb.Append(" I.COSTO_LORDO_DIFF,");
        oSb.Append(" I.COSTO_NETTO_INIZIALE,");
        oSb.Append(" I.COSTO_NETTO_ENTRATO,");
        oSb.Append(" I.COSTO_NETTO_ENTRATO_AUTO,");
        oSb.Append(" I.COSTO_NETTO_ENTRATO_RESI,");
        oSb.Append(" I.COSTO_NETTO_USCITO,");
        oSb.Append(" I.COSTO_NETTO_DEPERITO,");
        oSb.Append(" I.COSTO_NETTO_TRASFERITO,");
        oSb.Append(" I.COSTO_NETTO_CONSUMATO,");
        oSb.Append(" I.COSTO_NETTO_ATTESO,");
        oSb.Append(" I.COSTO_NETTO_CONTATO,");
        oSb.Append(" I.COSTO_NETTO_DIFF");

        oSb.Append(" FROM");
        oSb.Append(" CATEGORIA_ARTICOLI CA, DECODE_CATEGORIA_ARTICOLI DCA, ");
        oSb.Append(" (SELECT DISTINCT ");
        oSb.Append("  V_RICERCA_ARTICOLI.IDARTICOLO,");
        oSb.Append("  V_RICERCA_ARTICOLI.CODICE,");
        oSb.Append("  V_RICERCA_ARTICOLI.BAR_CODE,");
        oSb.Append("  V_RICERCA_ARTICOLI.DESCRIZIONE_ESTESA AS DESCR,");
        oSb.Append("  ARTICOLI.IDCATEGORIA,");
        oSb.Append("  ARTICOLI.IDUDM,");
        oSb.Append("  ARTICOLI.SCALA_UDM");
        oSb.Append("  FROM");
        oSb.Append("  ARTICOLI, V_RICERCA_ARTICOLI");
        oSb.Append("  WHERE");
        oSb.Append("  ARTICOLI.IDARTICOLO = V_RICERCA_ARTICOLI.IDARTICOLO");
        oSb.Append("  GROUP BY");
        oSb.Append("  V_RICERCA_ARTICOLI.IDARTICOLO,");
        oSb.Append("  V_RICERCA_ARTICOLI.CODICE,");
        oSb.Append("  V_RICERCA_ARTICOLI.BAR_CODE,");
        oSb.Append("  V_RICERCA_ARTICOLI.DESCRIZIONE_ESTESA,");
        oSb.Append("  ARTICOLI.IDCATEGORIA,");
        oSb.Append("  ARTICOLI.IDUDM,");
        oSb.Append("  ARTICOLI.SCALA_UDM) A,");
        // Same projection as the first branch, but read from the provisional table.
        oSb.Append(" SCALA_UDM S, INVENTARIO_PROVVISORIO I");
        oSb.Append(" WHERE");
        oSb.Append(" A.IDCATEGORIA = CA.IDCATEGORIA");
        oSb.Append(" AND");
        oSb.Append(" I.IDARTICOLO = A.IDARTICOLO");
        oSb.Append(" AND");
        oSb.Append(" A.IDUDM = S.IDUDM");
        oSb.Append(" AND");
        oSb.Append(" A.SCALA_UDM = S.SCALA_UDM");
        oSb.Append(" AND");
        oSb.Append(" I.IDINVENTARIO = :pIDDOC");
        oSb.Append(" AND");
        oSb.Append(" CA.IDCATEGORIA = DCA.IDCATEGORIA(+)");

        // The outer SELECT * wrapper lets the ORDER BY sort the combined result by column alias.
        oSb.Append(" )");
        oSb.Append(" ORDER BY");
        // Ordering by macro category then category keeps rows of one group together for the sheet.
        oSb.Append(" IDINVENTARIO, MACRO_CATEGORIA, CATEGORIA, ARTICOLO");

        return oSb.ToString();
    }
    
    /// <summary>
    /// Runs three queries in sequence: the document's type and date, the date of the preceding
    /// document, and a description; nIdDoc must be set before the call.
    /// </summary>
    private void InitRiferimentiInventario()
    {
        StringBuilder oSb = new StringBuilder();

        // Type and insertion date of the inventory document itself.
        oSb.Append("select IDTIP_DOC, DATA_INS from V_DOCUMENTI where IDDOC = :pIDDOC ");
        IRecordSet oRS = (IRecordSet)oConnection.ExecuteQuery(oSb.ToString(), new clsParameters(":pIDDOC", nIdDoc));
        if (!oRS.EOF)
        {
            // Null columns leave the corresponding fields at whatever value they already held.
            if (!oRS.Fields("idtip_doc").IsNull)
                nIdTipoInventario = long.Parse(oRS.Fields("idtip_doc").Value.ToString());

            if (!oRS.Fields("data_ins").IsNull)
                dDataInventario = (DateTime)oRS.Fields("data_ins").Value;
        }
        // Closed before the variable is reused for the next query.
        oRS.Close();

        // The previous-date lookup runs only if the document date was found, that is
        // dDataInventario is no longer DateTime.MinValue.
        if (dDataInventario != DateTime.MinValue)
        {
            oSb = new StringBuilder();
            // Latest insertion date among earlier documents of type 20; MAX returns one row even
            // with no match, holding null in that case.
            oSb.Append("select MAX(DATA_INS) as DATA_INS from V_DOCUMENTI where DATA_INS < :pDATA_INS and IDTIP_DOC = 20");
            oRS = (IRecordSet)oConnection.ExecuteQuery(oSb.ToString(), new clsParameters(":pDATA_INS", dDataInventario));

            // dDataInventarioPrecedente is set only when an earlier document exists.
            if (!oRS.EOF && !oRS.Fields("data_ins").IsNull)
                dDataInventarioPrecedente = (DateTime)oRS.Fields("data_ins").Value;
            oRS.Close();
        }

        oSb = new StringBuilder();
        // Reads the description of the ANAGRAFICA record with id 1 into cDescCinema.
        oSb.Append("select DESCR from ANAGRAFICA where IDANAGRAFICA = 1");
        oRS = (IRecordSet)oConnection.ExecuteQuery(oSb.ToString());

        // An empty result leaves cDescCinema unchanged.
        if (!oRS.EOF)
            cDescCinema = oRS.Fields("descr").Value.ToString();
        oRS.Close();
    }
    
    #endregion
}
