/*
 * Prints the statement for one card. StampaTessera reads the card's row from b_tessere and, only
 * when a row exists, fills the SQL from GetQueryMovimenti with the card id and type and runs it to
 * get the card's movements. The two result sets become tables named B_TESSERA and B_MOVIMENTI.
 * These feed a DaPrintDocument whose layout comes from reportDynamic.xml next to the executable.
 * When a preview dialog is given, SelezioneStampante must return true before the preview opens;
 * when none is given, the document prints at once. Any exception ends in a message box rather than
 * reaching the caller.
 */
using System;
using System.Data;
using daReport;


namespace Borsellino
{
    /// <summary>
    /// Holds only static members, so it is used without creating an instance.
    /// </summary>
    public class ClassiStampeBorsellino
    {

        #region Funzioni Statiche

        /// <summary>
        /// Form di selezione della stampante per la stampa di test
        /// </summary>
        static System.Windows.Forms.Form oFrmSelectPrinter;

        /// <summary>
        /// Funzione di stampa della tessera
        /// </summary>
        /// <param name="Connection">Oggetto Connection x ritirare il rs dati</param>
        /// <param name="IdTessera">Id della Tessera</param>
        /// <param name="IdTipo">Id del Tipo</param>
        /// <param name="oPrintPreview"> Oggetto PrintPreviewDialog dove stampare. Se null stampa all'istante su stampante predefinita</param>
        /// <param name="oParentForm"> Oggetto della form chiamante, utilizzata per la videata dell'elenco delle stampanti</param>
        public static void StampaTessera(Priradex.Data.IConnection Connection, string IdTessera, int IdTipo, System.Windows.Forms.PrintPreviewDialog oPrintPreview, frmTransparentBack oParentForm)
        {
            // The method returns nothing, so the caller learns of a missing card or a failure only
            // from the screen: no output at all when no row matches, and a message box when an
            // exception is thrown.
            DataSet odsBorsellino;
            System.Data.DataTable dtBTessera;
            System.Data.DataTable dtBMovimenti;

            try
            {
                string cRis;
                Priradex.Data.IRecordSet rRis;

                odsBorsellino = new DataSet("STAMPA_BORSELLINO");

                dtBTessera = null;
                dtBMovimenti = null;

                cRis = "";

                //Recupero i dati di b_tessera
                cRis = "select * from b_tessere where idtessera = '" + IdTessera.Replace("'", "''") + "'";
                // The id goes into the SQL text with each single quote doubled, so an id such as
                // AB'1 becomes the literal 'AB''1'; IdTipo needs no such step because an int
                // prints as digits only.
                rRis = (Priradex.Data.IRecordSet)Connection.ExecuteQuery(cRis);

                // EOF right after the query means no card row matched; the whole print step is
                // then skipped and only this record set is closed.
                if (!rRis.EOF)
                {
                    // The record set is cast straight to DataTable, so the connection has to
                    // return an object of that type; the table name is set before AddData so the
                    // report gets the table under B_TESSERA.
                    dtBTessera = (System.Data.DataTable)rRis;
                    dtBTessera.TableName = "B_TESSERA";

                    //Recupero i dati dei movimenti
                    cRis = GetQueryMovimenti();
                    // Both placeholders occur in every branch of the query and String.Replace
                    // swaps every occurrence; an IdTipo of 7 ends up as the quoted text '7',
                    // compared with the IDTIPO columns as a literal.
                    cRis = cRis.Replace(@"%PAR_IDTESSERA%", IdTessera.Replace("'", "''"));
                    cRis = cRis.Replace(@"%PAR_IDTIPO%", IdTipo.ToString().Trim());

                    Priradex.Data.IRecordSet rsMovimenti = (Priradex.Data.IRecordSet)Connection.ExecuteQuery(cRis);
                    // No EOF test is made on the movements, so the report is built whether or not
                    // any movement row came back.
                    dtBMovimenti = (System.Data.DataTable)rsMovimenti;
                    dtBMovimenti.TableName = "B_MOVIMENTI";

                    DaPrintDocument daRep = new daReport.DaPrintDocument();
                    daRep = new DaPrintDocument();

                    // Both tables are added before setXML loads the layout, and the layout path is
                    // Application.StartupPath joined to the file name with a backslash.
                    daRep.AddData(dtBTessera);
                    daRep.AddData(dtBMovimenti);

                    daRep.setXML(System.Windows.Forms.Application.StartupPath + "\\reportDynamic.xml");
                    // A null preview means direct printing through Print; otherwise the printer
                    // dialog runs first, and cancelling it leaves the card neither previewed nor
                    // printed.
                    if (oPrintPreview != null)
                    {
                        if (SelezioneStampante(oParentForm))
                        {
                            //Visualizzo l'anteprima
                            oPrintPreview.Document = daRep;
                            // Zoom 1.0 shows the page at 100 percent; the maximised, top-level
                            // dialog is shown modally over the parent form, so this method blocks
                            // until the preview closes.
                            oPrintPreview.PrintPreviewControl.Zoom = 1.0;
                            oPrintPreview.WindowState = System.Windows.Forms.FormWindowState.Maximized;
                            oPrintPreview.TopLevel = true;
                            oPrintPreview.ShowDialog(oParentForm);
                        }
                    }
                    else
                    {
                        //Stampo in automatico
                        daRep.Print();
                    }

                    // The movements record set is closed only inside this branch, since it exists
                    // only when the card row was found; rRis is closed in both cases.
                    rsMovimenti.Close();
                }
                rRis.Close();

            }
            catch (Exception Err)
            {
                // Only the exception message is shown; nothing is rethrown or returned.
                System.Windows.Forms.MessageBox.Show(Err.Message);
            }

        }

        /// <summary>
        /// Shows frmSelezioneStampante modally over the given parent and returns true only when it
        /// closes with DialogResult.OK; any exception while creating or showing it yields false.
        /// The form is closed and disposed here once the dialog returns, whatever the result, so
        /// the caller never holds it.
        /// </summary>
        private static bool SelezioneStampante(Borsellino.frmTransparentBack oParentForm)
        {
            bool lRis;

            try
            {
                lRis = false;
                Borsellino.frmSelezioneStampante oForma = new frmSelezioneStampante();
                if (oForma.ShowDialog(oParentForm) == System.Windows.Forms.DialogResult.OK)
                {
                    lRis = true;
                }

                oForma.Close();
                oForma.Dispose();


            }
            catch (Exception)
            {
                lRis = false;
            }

            return lRis;

        }


        /// <summary>
        /// Returns one SQL statement that lists every movement of a card as rows with the same
        /// eleven columns. It is built from seven SELECTs joined by UNION ALL and sorted newest
        /// first by DATA_OPERAZIONE. The text still holds %PAR_IDTESSERA% and %PAR_IDTIPO%; the
        /// caller must replace both before running it, as StampaTessera does.
        /// </summary>
        public static string GetQueryMovimenti()
        {
            // The first three branches all read B_TESSERE and split on COSTO_INIT and ENABLED. A
            // value of 0 and 0 gives INIZIALIZZAZIONE with zero amount, 1 and 1 gives
            // INIZIALIZZAZIONE E VENDITA with COSTO_TESSERA as amount, and 0 and 1 gives VENDITA
            // with COSTO_TESSERA. A card row with COSTO_INIT 1 and ENABLED 0 matches none of them.
            // Every branch joins B_NEGOZI on the store id, so a movement whose store has no
            // B_NEGOZI row is left out.
            string cRis;

            // The later branches read B_TRANSFER twice, then B_RICARICA and B_UTILIZZI. A transfer
            // reads TRASFERIMENTO DA ALTRA TESSERA when the card is T.IDTESSERA and TRASFERIMENTO
            // SU ALTRA TESSERA when it is T.TRANSFER_IDTESSERA; the latter reports VALORE as
            // previous balance and 0 as balance. DECODE maps cash type 'B' to BOX and any other
            // value to BAR. A recharge with TIPO 'V' reads RICARICA when STATO is 1, else RICARICA
            // ANNULLATA, and TIPO 'A' reads STORNO RICARICA. ORDINE_PRIMARIO stays inside the
            // subquery and does not affect the final order.
            cRis = @" select " +
                         @" IDOPERAZIONE, " +
                         @" TIPO_OPERAZIONE, " +
                         @" DATA_OPERAZIONE, " +
                         @" SALDO_PRECEDENTE, " +
                         @" IMPORTO, " +
                         @" SALDO, " +
                         @" NEGOZIO, " +
                         @" TIPO_CASSA, " +
                         @" CASSA, " +
                         @" OPERATORE, " +
                         @" RIFERIMENTO " +
                     @" from (" +
                         @" select " +
                             @" 0 AS ORDINE_PRIMARIO," +
                             @" B.IDOPERAZIONE, " +
                             @" 'INIZIALIZZAZIONE' AS TIPO_OPERAZIONE, " +
                             @" B.DATA_INS AS DATA_OPERAZIONE, " +
                             @" 0 AS SALDO_PRECEDENTE, " +
                             @" 0 AS IMPORTO, " +
                             @" 0 AS SALDO, " +
                             @" N.DESCRIZIONE AS NEGOZIO, " +
                             @" DECODE(B.TIPO_CASSA_INS,'B','BOX','BAR') AS TIPO_CASSA, " +
                             @" B.DESC_CASSA_INS AS CASSA, " +
                             @" B.DESC_OPERATORE_INS AS OPERATORE, " +
                             @" '' AS RIFERIMENTO " +
                             @" FROM " +
                             @" B_TESSERE B, B_NEGOZI N " +
                             @" WHERE " +
                             @" B.IDTESSERA = '%PAR_IDTESSERA%' " +
                             @" AND " +
                             @" B.IDTIPO = '%PAR_IDTIPO%' " +
                             @" AND " +
                             @" B.COSTO_INIT = 0 " +
                             @" AND " +
                             @" B.ENABLED = 0 " +
                             @" AND " +
                             @" B.IDNEGOZIO_INS = N.IDNEGOZIO " +

                         @" UNION ALL " +

                         @" select " +
                             @" 1 AS ORDINE_PRIMARIO," +
                             @" B.IDOPERAZIONE, " +
                             @" 'INIZIALIZZAZIONE E VENDITA' AS TIPO_OPERAZIONE, " +
                             @" B.DATA_INS AS DATA_OPERAZIONE, " +
                             @" 0 AS SALDO_PRECEDENTE, " +
                             @" B.COSTO_TESSERA AS IMPORTO, " +
                             @" 0 AS SALDO, " +
                             @" N.DESCRIZIONE AS NEGOZIO, " +
                             @" DECODE(B.TIPO_CASSA_INS,'B','BOX','BAR') AS TIPO_CASSA, " +
                             @" B.DESC_CASSA_INS AS CASSA, " +
                             @" B.DESC_OPERATORE_INS AS OPERATORE, " +
                             @" '' AS RIFERIMENTO " +
                             @" FROM " +
                             @" B_TESSERE B, B_NEGOZI N " +
                             @" WHERE " +
                             @" B.IDTESSERA = '%PAR_IDTESSERA%' " +
                             @" AND " +
                             @" B.IDTIPO = '%PAR_IDTIPO%' " +
                             @" AND " +
                             @" B.COSTO_INIT = 1 " +
                             @" AND " +
                             @" B.ENABLED = 1 " +
                             @" AND " +
                             @" B.IDNEGOZIO_INS = N.IDNEGOZIO " +

                             @" UNION ALL " +

                             @" select " +
                             @" 2 AS ORDINE_PRIMARIO," +
                             @" B.IDOPERAZIONE, " +
                             @" 'VENDITA' AS TIPO_OPERAZIONE, " +
                             @" B.DATA_INS AS DATA_OPERAZIONE, " +
                             @" 0 AS SALDO_PRECEDENTE, " +
                             @" B.COSTO_TESSERA AS IMPORTO, " +
                             @" 0 AS SALDO, " +
                             @" N.DESCRIZIONE AS NEGOZIO, " +
                             @" DECODE(B.TIPO_CASSA_INS,'B','BOX','BAR') AS TIPO_CASSA, " +
                             @" B.DESC_CASSA_INS AS CASSA, " +
                             @" B.DESC_OPERATORE_INS AS OPERATORE, " +
                             @" '' AS RIFERIMENTO " +
                             @" FROM " +
                             @" B_TESSERE B, B_NEGOZI N " +
                             @" WHERE " +
                             @" B.IDTESSERA = '%PAR_IDTESSERA%' " +
                             @" AND " +
                             @" B.IDTIPO = '%PAR_IDTIPO%' " +
                             @" AND " +
                             @" B.COSTO_INIT = 0 " +
                             @" AND " +
                             @" B.ENABLED = 1 " +
                             @" AND " +
                             @" B.IDNEGOZIO_INS = N.IDNEGOZIO " +

                          @" UNION ALL " +

                         @" SELECT " +
                               @" 3 AS ORDINE_PRIMARIO," +
                               @" T.IDOPERAZIONE, " +
                               @" 'TRASFERIMENTO DA ALTRA TESSERA' AS TIPO_OPERAZIONE, " +
                               @" T.DATA_INS AS DATA_OPERAZIONE, " +
                               @" T.SALDO_PREC AS SALDO_PRECEDENTE, " +
                               @" T.VALORE AS IMPORTO, " +
                               @" T.SALDO, " +
                               @" N.DESCRIZIONE AS NEGOZIO, " +
                               @" DECODE(T.TIPO_CASSA,'B','BOX','BAR') AS TIPO_CASSA, " +
                               @" T.DESC_CASSA AS CASSA, " +
                               @" T.DESC_OPERATORE AS OPERATORE, " +
                               @" '' AS RIFERIMENTO " +
                         @" FROM " +
                               @" B_TRANSFER T, B_NEGOZI N " +
                         @" WHERE " +
                               @" T.IDTESSERA = '%PAR_IDTESSERA%' " +
                               @" AND " +
                               @" T.IDTIPO = '%PAR_IDTIPO%' " +
                               @" AND " +
                               @" T.IDNEGOZIO = N.IDNEGOZIO " +
                         @" UNION ALL " +
                         @" SELECT " +
                               @" 3 AS ORDINE_PRIMARIO," +
                               @" T.IDOPERAZIONE, " +
                               @" 'TRASFERIMENTO SU ALTRA TESSERA' AS TIPO_OPERAZIONE, " +
                               @" T.DATA_INS AS DATA_OPERAZIONE, " +
                               @" T.VALORE AS SALDO_PRECEDENTE, " +
                               @" T.VALORE AS IMPORTO, " +
                               @" 0 AS SALDO, " +
                               @" N.DESCRIZIONE AS NEGOZIO, " +
                               @" DECODE(T.TIPO_CASSA,'B','BOX','BAR') AS TIPO_CASSA, " +
                               @" T.DESC_CASSA AS CASSA, " +
                               @" T.DESC_OPERATORE AS OPERATORE, " +
                               @" '' AS RIFERIMENTO " +
                         @" FROM " +
                               @" B_TRANSFER T, B_NEGOZI N " +
                         @" WHERE " +
                               @" T.TRANSFER_IDTESSERA = '%PAR_IDTESSERA%' " +
                               @" AND " +
                               @" T.TRANSFER_IDTIPO = '%PAR_IDTIPO%' " +
                               @" AND " +
                               @" T.IDNEGOZIO = N.IDNEGOZIO " +
                         @" UNION ALL  " +
                         @" SELECT " +
                               @" 3 AS ORDINE_PRIMARIO," +
                               @" R.IDOPERAZIONE, " +
                               @" DECODE(R.TIPO,'V',DECODE(STATO,1,'RICARICA','RICARICA ANNULLATA'),'A','STORNO RICARICA') AS TIPO_OPERAZIONE, " +
                               @" R.DATA_INS AS DATA_OPERAZIONE, " +
                               @" R.SALDO_PREC AS SALDO_PRECEDENTE, " +
                               @" R.VALORE AS IMPORTO, " +
                               @" R.SALDO, " +
                               @" N.DESCRIZIONE AS NEGOZIO, " +
                               @" DECODE(R.TIPO_CASSA,'B','BOX','BAR') AS TIPO_CASSA, " +
                               @" R.DESC_CASSA AS CASSA, " +
                               @" R.DESC_OPERATORE AS OPERATORE, " +
                               @" '' AS RIFERIMENTO " +
                         @" FROM " +
                               @" B_RICARICA R, B_NEGOZI N " +
                         @" WHERE " +
                               @" R.IDTESSERA = '%PAR_IDTESSERA%' " +
                               @" AND " +
                               @" R.IDTIPO = '%PAR_IDTIPO%' " +
                               @" AND " +
                               @" R.IDNEGOZIO = N.IDNEGOZIO " +
                          @" UNION ALL  " +
                         @" SELECT " +
                               @" 3 AS ORDINE_PRIMARIO," +
                               @" U.IDUTILIZZO AS IDOPERAZIONE, " +
                               @" DECODE(STATO,1,'UTILIZZO','UTILIZZO ANNULLATO') AS TIPO_OPERAZIONE, " +
                               @" U.DATA_INS AS DATA_OPERAZIONE, " +
                               @" U.SALDO_PRECEDENTE AS SALDO_PRECEDENTE, " +
                               @" U.VALORE AS IMPORTO, " +
                               @" U.SALDO, " +
                               @" N.DESCRIZIONE AS NEGOZIO, " +
                               @" DECODE(U.TIPO_USO,'B','BOX','BAR') AS TIPO_CASSA, " +
                               @" U.DESC_CASSA AS CASSA, " +
                               @" U.DESC_OPERATORE AS OPERATORE, " +
                               @" U.RIFERIMENTO " +
                         @" FROM " +
                               @" B_UTILIZZI U, B_NEGOZI N " +
                         @" WHERE " +
                               @" U.IDTESSERA = '%PAR_IDTESSERA%' " +
                               @" AND " +
                               @" U.IDTIPO = '%PAR_IDTIPO%' " +
                               @" AND " +
                               @" U.IDNEGOZIO = N.IDNEGOZIO " +
                         @" )" +
                         @" order by DATA_OPERAZIONE DESC";

            // The returned text is only a template; running it unchanged would compare the id
            // columns with the literal placeholder strings.
            return cRis;



        }

        #endregion


    }
}
