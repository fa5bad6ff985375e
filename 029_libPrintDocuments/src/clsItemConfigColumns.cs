/*
 * Builds the ordered list of column layouts for one document type, either for its body rows or for
 * its footer rows. The three-argument constructor loads the list from LAYOUT_PRINT_TIPDOC through
 * the given connection, while the other constructors leave Items empty for the caller to fill.
 * Loading first asks for the document type itself and then for the rows stored under document type
 * 0. If the query fails or finds nothing, a built-in set of columns is used. Items is keyed by
 * 1-based position, so walking the SortedList follows the column order.
 */
using System.Collections;
using System.Drawing;
using Priradex.Data;

namespace libPrintDocuments
{
    public class clsItemConfigColumns
    {
        public long IdTipoDocumento;
        public bool ConfigFooter;
        /// <summary>
        /// Keys are ints 1, 2, 3... given in load order, and values are clsItemConfigCell. Because
        /// each key is Count + 1, SortedList.Add never meets a duplicate.
        /// </summary>
        public SortedList Items = new SortedList();

        public clsItemConfigColumns()
        {
        }

        public clsItemConfigColumns(long nIdTipoDocumento, bool lConfigFooter)
        {
            IdTipoDocumento = nIdTipoDocumento;
            ConfigFooter = lConfigFooter;
        }

        public clsItemConfigColumns(long nIdTipoDocumento, bool lConfigFooter, IConnection Connection)
        {
            IdTipoDocumento = nIdTipoDocumento;
            ConfigFooter = lConfigFooter;
            LoadConfigColumns(Connection);
        }

        /// <summary>
        /// The accepted numbers are the values of the ContentAlignment members themselves (1
        /// TopLeft up to 1024 BottomRight), so a stored value maps to the member with that value.
        /// Any other number, 0 included, becomes MiddleLeft.
        /// </summary>
        private ContentAlignment GetContentAlignFromDB(int nContent)
        {
            ContentAlignment oContent = ContentAlignment.MiddleLeft;
            switch (nContent)
            {
                case 1:
                    oContent = ContentAlignment.TopLeft;
                    break;
                case 2:
                    oContent = ContentAlignment.TopCenter;
                    break;
                case 4:
                    oContent = ContentAlignment.TopRight;
                    break;
                case 16:
                    oContent = ContentAlignment.MiddleLeft;
                    break;
                case 32:
                    oContent = ContentAlignment.MiddleCenter;
                    break;
                case 64:
                    oContent = ContentAlignment.MiddleRight;
                    break;
                case 256:
                    oContent = ContentAlignment.BottomLeft;
                    break;
                case 512:
                    oContent = ContentAlignment.BottomCenter;
                    break;
                case 1024:
                    oContent = ContentAlignment.BottomRight;
                    break;
            }
            return oContent;
        }


        private void LoadConfigColumns(IConnection Connection)
        {
            try
            {
                string cSqlCommand = "select NOME_COLONNA, DESC_COLONNA, PERCENTUALE, ALIGN " +
                                     "FROM LAYOUT_PRINT_TIPDOC " +
                                     "WHERE IDTIP_DOC = :pIDTIP_DOC AND TIPO_RIGA = :pTIPO_RIGA " +
                                     "ORDER BY POS_COLONNA";
                clsParameters oParam = new clsParameters();
                oParam.Add(":pIDTIP_DOC", IdTipoDocumento);
                // TIPO_RIGA picks footer rows ("F") or body rows ("B"), and the same choice is
                // repeated for the fallback query.
                oParam.Add(":pTIPO_RIGA", (ConfigFooter ? "F" : "B"));

                IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery(cSqlCommand, oParam);
                // With no layout for this document type, the first result set is closed and the
                // same query runs again for document type 0, which serves as the shared layout.
                if (oRs.EOF)
                {
                    oRs.Close();
                    oParam = new clsParameters();
                    oParam.Add(":pIDTIP_DOC", 0);
                    oParam.Add(":pTIPO_RIGA", (ConfigFooter ? "F" : "B"));

                    oRs = (IRecordSet)Connection.ExecuteQuery(cSqlCommand, oParam);
                }

                while (!oRs.EOF)
                {

                    // All four fields are read as text and parsed. A PERCENTUALE or ALIGN value
                    // that is not an integer throws, and the empty catch below swallows it,
                    // keeping the rows already added. Any row added in that case also stops the
                    // built-in defaults from being used.
                    var oItem = new clsItemConfigCell(oRs.Fields("nome_colonna").Value.ToString(), oRs.Fields("desc_colonna").Value.ToString(),
                                                      int.Parse(oRs.Fields("percentuale").Value.ToString()), GetContentAlignFromDB(int.Parse(oRs.Fields("align").Value.ToString())));

                    // Count + 1 numbers the rows 1, 2, 3... in the order returned by ORDER BY
                    // POS_COLONNA, so key order matches column position.
                    Items.Add(Items.Count + 1, oItem);

                    oRs.MoveNext();
                }
                oRs.Close();

            }
            catch
            {

            }

            // This is reached when the query threw before adding a row or when both lookups
            // returned nothing. The body defaults add up to 100 percent (20+35+10+10+10+15), and
            // the footer defaults add up to 65 (10+10+15+15+15).
            if (Items.Count == 0)
            {
                //Inizializzo con default
                clsItemConfigCell oItem = null;
                if (!ConfigFooter)
                {
                    oItem = new clsItemConfigCell("CODICE", "Codice", 20, ContentAlignment.MiddleLeft);
                    Items.Add(Items.Count + 1, oItem);

                    oItem = new clsItemConfigCell("DESCRIZIONE_ESTESA", "Descrizione", 35, ContentAlignment.MiddleLeft);
                    Items.Add(Items.Count + 1, oItem);

                    oItem = new clsItemConfigCell("QTA", "Q.tà", 10, ContentAlignment.MiddleRight);
                    Items.Add(Items.Count + 1, oItem);

                    oItem = new clsItemConfigCell("PREZZO_NETTO", "Imponibile Unitario Lordo", 10, ContentAlignment.MiddleRight);
                    Items.Add(Items.Count + 1, oItem);

                    oItem = new clsItemConfigCell("SCONTI", "Sconti", 10, ContentAlignment.MiddleCenter);
                    Items.Add(Items.Count + 1, oItem);

                    oItem = new clsItemConfigCell("TOT_NETTO_SCONTATO", "Imponibile Scontato", 15, ContentAlignment.MiddleRight);
                    Items.Add(Items.Count + 1, oItem);

                }
                else
                {

                    oItem = new clsItemConfigCell("TOT_NETTO", "Totale merce Imponibile", 10, ContentAlignment.MiddleRight);
                    Items.Add(Items.Count + 1, oItem);

                    oItem = new clsItemConfigCell("TOT_SCONTO_NETTO", "Totale Sconti", 10, ContentAlignment.MiddleCenter);
                    Items.Add(Items.Count + 1, oItem);

                    oItem = new clsItemConfigCell("TOT_NETTO_SCONTATO", "Totale Netto", 15, ContentAlignment.MiddleRight);
                    Items.Add(Items.Count + 1, oItem);

                    oItem = new clsItemConfigCell("IVA_SCONTATA", "Totale Imposte", 15, ContentAlignment.MiddleRight);
                    Items.Add(Items.Count + 1, oItem);

                    oItem = new clsItemConfigCell("TOT_LORDO_SCONTATO", "Totale Documento", 15, ContentAlignment.MiddleRight);
                    Items.Add(Items.Count + 1, oItem);
                }
            }
        }
    }
}
