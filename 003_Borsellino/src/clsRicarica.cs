/*
 * Records card top-ups and their reversals in B_RICARICA and keeps the card's balance in B_TESSERE
 * in step with them. Create does the writing: it reads the current balance, inserts the top-up
 * row, updates the card and, for a reversal, marks the reversed row dead. All of this runs in one
 * transaction on the given connection, which is committed only when every step succeeds.
 * MakeStorno reloads the card and calls Create with Tipo "A", while Load and
 * GetRicaricaFromIdoperazione read a row back. When the static clsDriverTessera holds a local
 * session and connection, WriteLocalTransaction mirrors the operation there as Create's last step.
 */
namespace Borsellino
{
    using System;
    using Priradex.Data;

    /// <summary>
    /// A top-up of a card (a row of B_RICARICA): Tipo "V" adds Valore to the balance, Tipo "A"
    /// reverses the top-up IdStorno (which then gets Stato 0). CostoRicarica is the charge the
    /// customer pays on top, not put on the card.
    /// </summary>
    public class clsRicarica
    {
        /// <summary>
        /// Zero until Create takes the id the insert returns, or until a caller passes an existing
        /// id to the constructor.
        /// </summary>
        public int IdOperazione = 0;
        public string IdTessera = "";
        public int IdTipo = 0;
        /// <summary>
        /// Create treats any value other than "A" as an addition to the balance.
        /// </summary>
        public string Tipo = "V";
        /// <summary>
        /// 1 is live and 0 reversed. Create always inserts 1, and the reversal's update only
        /// matches rows still at 1.
        /// </summary>
        public int Stato = 1;
        public DateTime DataIns;
        /// <summary>
        /// SaldoPrec and Saldo are the balance before and after the operation. With SaldoPrec 20
        /// and Valore 5, Tipo "V" gives Saldo 25 and Tipo "A" gives Saldo 15.
        /// </summary>
        public decimal SaldoPrec = 0;
        public decimal Valore = 0;
        public decimal Saldo = 0;
        public decimal CostoRicarica = 0;
        /// <summary>
        /// Null when the row has no mode (IDMOD_PAG 0 or null), and written back to the database as
        /// 0.
        /// </summary>
        public clsModPag ModPag = null;
        public int IdNegozio = 0;
        public int IdCassa = 0;
        public int IdOperatore = 0;
        public string DescCassa = "";
        public string DescOperatore = "";
        /// <summary>
        /// Create writes "B" here when the card's desk type is blank.
        /// </summary>
        public string TipoCassa = "";
        /// <summary>
        /// Operation id of the reversed top-up on a Tipo "A" row, and 0 on a plain top-up.
        /// </summary>
        public int IdStorno = 0;
        /// <summary>Id of the B_TRANSACTION row written on the local cinema database, 0 if none.</summary>
        public int LastLocalIdTransaction = 0;

        /// <summary>
        /// Kept for Load and WriteLocalTransaction. Create passes its own connection to the
        /// constructor, so one connection issues every query of an operation.
        /// </summary>
        private IConnection Connection;

        private static readonly log4net.ILog log = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType);

        public clsRicarica(IConnection Connection, int IdOperazione)
        {
            this.Connection = Connection;
            this.IdOperazione = IdOperazione;
        }

        /// <summary>Reads the row of IdOperazione; false when it is missing.</summary>
        public bool Load()
        {
            bool lResult = false;
            try
            {
                // Every column goes through the clsUtilizzoDettaglio readers, so a null comes out
                // as "", 0, 0m or DateTime.MinValue instead of throwing.
                IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery("select * from B_RICARICA where IDOPERAZIONE = :pIDOPERAZIONE", new clsParameters(":pIDOPERAZIONE", this.IdOperazione));
                if (!oRs.EOF)
                {
                    this.IdTessera = clsUtilizzoDettaglio.GetString(oRs, "idtessera");
                    this.IdTipo = clsUtilizzoDettaglio.GetInt(oRs, "idtipo");
                    this.Tipo = clsUtilizzoDettaglio.GetString(oRs, "tipo");
                    this.Stato = clsUtilizzoDettaglio.GetInt(oRs, "stato");
                    this.DataIns = clsUtilizzoDettaglio.GetDate(oRs, "data_ins");
                    this.SaldoPrec = clsUtilizzoDettaglio.GetDecimal(oRs, "saldo_prec");
                    this.Valore = clsUtilizzoDettaglio.GetDecimal(oRs, "valore");
                    this.Saldo = clsUtilizzoDettaglio.GetDecimal(oRs, "saldo");
                    this.CostoRicarica = clsUtilizzoDettaglio.GetDecimal(oRs, "costo_ricarica");
                    int nIdModPag = clsUtilizzoDettaglio.GetInt(oRs, "idmod_pag");
                    // The mode is looked up only for a positive id. GetmodPag itself returns a
                    // blank description when B_MODPAG has no row.
                    this.ModPag = nIdModPag > 0 ? clsModPag.GetmodPag(Connection, nIdModPag) : null;
                    this.IdNegozio = clsUtilizzoDettaglio.GetInt(oRs, "idnegozio");
                    this.IdCassa = clsUtilizzoDettaglio.GetInt(oRs, "idcassa");
                    this.IdOperatore = clsUtilizzoDettaglio.GetInt(oRs, "idoperatore");
                    this.DescCassa = clsUtilizzoDettaglio.GetString(oRs, "desc_cassa");
                    this.DescOperatore = clsUtilizzoDettaglio.GetString(oRs, "desc_operatore");
                    this.TipoCassa = clsUtilizzoDettaglio.GetString(oRs, "tipo_cassa");
                    this.IdStorno = clsUtilizzoDettaglio.GetInt(oRs, "idstorno");
                    lResult = true;
                }
                oRs.Close();
            }
            catch (Exception ex)
            {
                // A failure part way leaves the fields read so far on the object, but the caller
                // only sees false.
                log.Error("clsRicarica.Load " + this.IdOperazione.ToString(), ex);
                lResult = false;
            }
            return lResult;
        }

        /// <summary>
        /// Tops up (Tipo "V") or reverses the top-up IdStorno (Tipo "A") on the card, in one
        /// transaction: the B_RICARICA row, the card's new balance, the reversed row's state. The
        /// charge (the card's RIC_COSTO, else the RICARICA_COSTO parameter) is added only when
        /// AggiungiCostoRicarica. On the desk's cinema session the operation also goes to
        /// B_TRANSACTION. Returns the top-up (its Saldo is the card's new balance), or null when
        /// nothing was written. Tessera keeps the balance it was read with: the top-up receipt adds
        /// the value to it (frmSingolaTessera.EseguiRicarica).
        /// </summary>
        public static clsRicarica Create(IConnection Connection, clsTessera Tessera, string Tipo, decimal Valore, int IdStorno, bool AggiungiCostoRicarica)
        {
            // Built with id 0; the real id is set from the insert below.
            clsRicarica oRicarica = new clsRicarica(Connection, 0);
            oRicarica.IdTessera = Tessera.IdTessera;
            oRicarica.IdTipo = Tessera.IdTipo;
            oRicarica.Tipo = Tipo;
            oRicarica.Stato = 1;
            oRicarica.Valore = Valore;
            oRicarica.IdStorno = IdStorno;
            oRicarica.ModPag = Tessera.ModPag;
            oRicarica.IdNegozio = Tessera.IdNegozioAgg;
            oRicarica.IdCassa = Tessera.IdCassaAgg;
            oRicarica.IdOperatore = Tessera.IdOperatoreAgg;
            oRicarica.DescCassa = Tessera.DescCassaAgg;
            oRicarica.DescOperatore = Tessera.DescOperatoreAgg;
            // The card's Agg desk fields stamp both the top-up row and the card update. They must
            // therefore be set on Tessera before the call, as MakeStorno does.
            oRicarica.TipoCassa = Tessera.TipoCassaAgg.Trim() != "" ? Tessera.TipoCassaAgg : "B";
            if (AggiungiCostoRicarica)
            {
                // The card's own RIC_COSTO wins. Only when it gives null is the shop-wide
                // RICARICA_COSTO used, and when both are null the charge is 0.
                object oCosto = clsParametroBorsellino.GetValore_DOTAZIONE(Connection, "RIC_COSTO", clsParametroBorsellino.DefTipoFormatoDato.Decimal, Tessera.IdTessera);
                if (oCosto == null)
                {
                    oCosto = clsParametroBorsellino.GetFormatedValue(clsParametroBorsellino.GetValore(Connection, "RICARICA_COSTO"), clsParametroBorsellino.DefTipoFormatoDato.Decimal);
                }
                oRicarica.CostoRicarica = oCosto == null ? 0 : decimal.Parse(oCosto.ToString());
            }

            bool lResult = false;
            // From here every write belongs to the transaction. Any false step or exception ends
            // in RollBack and a null return, so no partial top-up is committed on this connection.
            Connection.BeginTransaction();
            try
            {
                // The balance is read inside the transaction rather than taken from Tessera, so it
                // reflects writes made since the card was loaded.
                oRicarica.SaldoPrec = clsTessera.GetSaldoTessera(Connection, Tessera.IdTessera, Tessera.IdTipo);
                oRicarica.Saldo = Tipo == "A" ? oRicarica.SaldoPrec - Valore : oRicarica.SaldoPrec + Valore;

                clsParameters oPar = new clsParameters();
                oPar.Add(":pIDTESSERA", oRicarica.IdTessera);
                oPar.Add(":pIDTIPO", oRicarica.IdTipo);
                oPar.Add(":pTIPO", oRicarica.Tipo);
                oPar.Add(":pSALDO_PREC", oRicarica.SaldoPrec);
                oPar.Add(":pVALORE", oRicarica.Valore);
                oPar.Add(":pSALDO", oRicarica.Saldo);
                oPar.Add(":pCOSTO_RICARICA", oRicarica.CostoRicarica);
                oPar.Add(":pIDMOD_PAG", oRicarica.ModPag == null ? 0 : oRicarica.ModPag.IdModPag);
                oPar.Add(":pIDNEGOZIO", oRicarica.IdNegozio);
                oPar.Add(":pIDCASSA", oRicarica.IdCassa);
                oPar.Add(":pIDOPERATORE", oRicarica.IdOperatore);
                oPar.Add(":pDESC_CASSA", oRicarica.DescCassa);
                oPar.Add(":pDESC_OPERATORE", oRicarica.DescOperatore);
                oPar.Add(":pTIPO_CASSA", oRicarica.TipoCassa);
                oPar.Add(":pIDSTORNO", oRicarica.IdStorno);
                // The insert fixes STATO to 1 and DATA_INS to the database clock. ExecuteNonQuery
                // is given IDOPERAZIONE, and its result, parsed as an int, becomes the new row's
                // id. The top-up counts as written only when that id is positive.
                oRicarica.IdOperazione = int.Parse(Connection.ExecuteNonQuery(
                    "insert into B_RICARICA (IDTESSERA, IDTIPO, TIPO, STATO, DATA_INS, SALDO_PREC, VALORE, SALDO, COSTO_RICARICA, IDMOD_PAG, IDNEGOZIO, IDCASSA, IDOPERATORE, DESC_CASSA, DESC_OPERATORE, TIPO_CASSA, IDSTORNO) values " +
                    " (:pIDTESSERA, :pIDTIPO, :pTIPO, 1, SYSDATE, :pSALDO_PREC, :pVALORE, :pSALDO, :pCOSTO_RICARICA, :pIDMOD_PAG, :pIDNEGOZIO, :pIDCASSA, :pIDOPERATORE, :pDESC_CASSA, :pDESC_OPERATORE, :pTIPO_CASSA, :pIDSTORNO)",
                    "IDOPERAZIONE", oPar, false).ToString());
                lResult = oRicarica.IdOperazione > 0;

                if (lResult)
                {
                    oPar = new clsParameters();
                    oPar.Add(":pSALDO", oRicarica.Saldo);
                    oPar.Add(":pIDNEGOZIO", oRicarica.IdNegozio);
                    oPar.Add(":pIDCASSA", oRicarica.IdCassa);
                    oPar.Add(":pIDOPERATORE", oRicarica.IdOperatore);
                    oPar.Add(":pDESC_CASSA", oRicarica.DescCassa);
                    oPar.Add(":pDESC_OPERATORE", oRicarica.DescOperatore);
                    oPar.Add(":pTIPO_CASSA", oRicarica.TipoCassa);
                    oPar.Add(":pIDTESSERA", oRicarica.IdTessera);
                    oPar.Add(":pIDTIPO", oRicarica.IdTipo);
                    // Sets the absolute new balance computed above, not an increment. It succeeds
                    // only if the card row with this IDTESSERA and IDTIPO exists.
                    lResult = Connection.ExecuteNonQuery("update B_TESSERE set SALDO = :pSALDO, DATA_AGG = SYSDATE, IDNEGOZIO_AGG = :pIDNEGOZIO, IDCASSA_AGG = :pIDCASSA, IDOPERATORE_AGG = :pIDOPERATORE, " +
                        " DESC_CASSA_AGG = :pDESC_CASSA, DESC_OPERATORE_AGG = :pDESC_OPERATORE, TIPO_CASSA_AGG = :pTIPO_CASSA where IDTESSERA = :pIDTESSERA and IDTIPO = :pIDTIPO", oPar, false) > 0;
                }
                if (lResult && Tipo == "A")
                {
                    // The STATO = 1 filter makes a second reversal of the same top-up match no
                    // row, so the whole operation rolls back.
                    lResult = Connection.ExecuteNonQuery("update B_RICARICA set STATO = 0 where IDOPERAZIONE = :pIDSTORNO and STATO = 1", new clsParameters(":pIDSTORNO", IdStorno), false) > 0;
                }
                // The mirror write comes last, so it runs only after the card writes succeed. If
                // it throws, the catch rolls the card writes back too.
                if (lResult && clsDriverTessera.LocalIdSessione > 0 && clsDriverTessera.LocalConnection != null)
                {
                    oRicarica.WriteLocalTransaction();
                }
            }
            catch (Exception ex)
            {
                log.Error("clsRicarica.Create " + Tessera.IdTessera, ex);
                lResult = false;
            }

            if (lResult)
            {
                // Commit happens only here, after the try, so an exception never reaches
                // EndTransaction.
                Connection.EndTransaction();
                return oRicarica;
            }
            Connection.RollBack();
            return null;
        }

        /// <summary>
        /// The top-up on the desk's cinema session (B_TRANSACTION, through the link from
        /// Evolution), as the card sale writes it; its id becomes LastLocalIdTransaction.
        /// </summary>
        private void WriteLocalTransaction()
        {
            // The table name gets the @DBLINK_CINEMA suffix only when the local connection's user
            // is EVOLUTION; otherwise the table is addressed directly.
            string cDbLinkCinema = clsDriverTessera.LocalOracleUser == "EVOLUTION" ? "@DBLINK_CINEMA" : "";
            // The payment code defaults to CS, also when ModPag is null. Descriptions starting
            // with BANCOMAT give BK, and those starting with CARTA DI CREDITO give CC, compared
            // trimmed and upper-cased.
            string cModPag = "CS";
            if (this.ModPag != null && this.ModPag.Descr.Trim().ToUpper().StartsWith("BANCOMAT"))
                cModPag = "BK";
            else if (this.ModPag != null && this.ModPag.Descr.Trim().ToUpper().StartsWith("CARTA DI CREDITO"))
                cModPag = "CC";
            string cReparto = clsParametroBorsellino.GetValore(this.Connection, "RICARICA_REPARTO_SCONTRINO");
            clsParameters oPar = new clsParameters();
            oPar.Add(":pIDTESSERA", this.IdTessera);
            oPar.Add(":pIDTIPO", this.IdTipo);
            oPar.Add(":pIDSESSIONE", clsDriverTessera.LocalIdSessione);
            oPar.Add(":pTIPO", this.Tipo);
            oPar.Add(":pIMPORTO", this.Valore);
            // A blank RICARICA_REPARTO_SCONTRINO parameter falls back to department 00.
            oPar.Add(":pCOD_REPARTO", cReparto.Trim() != "" ? cReparto : "00");
            oPar.Add(":pMOD_PAG", cModPag);
            // Written on the static local connection, not this.Connection, so this insert is
            // outside the card transaction begun in Create.
            clsDriverTessera.LocalConnection.ExecuteNonQuery("insert into B_TRANSACTION" + cDbLinkCinema + " (IDTESSERA, IDTIPO, IDSESSIONE, OPERAZIONE, TIPO, IMPORTO, COD_REPARTO, MOD_PAG) " +
                " values (:pIDTESSERA, :pIDTIPO, :pIDSESSIONE, 'RICARICA', :pTIPO, :pIMPORTO, :pCOD_REPARTO, :pMOD_PAG)", oPar, true);

            // The insert returns no id, so the newest row for this card, session, RICARICA
            // operation and Tipo is taken as the one just written. The same parameter set is
            // reused for the lookup.
            IRecordSet oRs = (IRecordSet)clsDriverTessera.LocalConnection.ExecuteQuery("select MAX(IDTRANSACTION) as IDTRANSACTION from B_TRANSACTION" + cDbLinkCinema +
                " where IDTESSERA = :pIDTESSERA and IDTIPO = :pIDTIPO and IDSESSIONE = :pIDSESSIONE and OPERAZIONE = 'RICARICA' and TIPO = :pTIPO", oPar);
            if (!oRs.EOF && !oRs.Fields("idtransaction").IsNull)
            {
                // Left at 0 when the lookup finds nothing.
                this.LastLocalIdTransaction = int.Parse(oRs.Fields("idtransaction").Value.ToString());
            }
            oRs.Close();
        }

        /// <summary>The top-up with this operation id, null when B_RICARICA has none.</summary>
        public static clsRicarica GetRicaricaFromIdoperazione(IConnection Connection, int IdOperazione)
        {
            clsRicarica oRicarica = new clsRicarica(Connection, IdOperazione);
            // Load returns false both for a missing row and for a read error, so both cases give
            // null.
            return oRicarica.Load() ? oRicarica : null;
        }

        /// <summary>
        /// Reverses the top-up Ricarica on its card, stamped with this shop, desk and operator;
        /// only a live top-up (Stato 1) can be reversed.
        /// </summary>
        public static bool MakeStorno(IConnection Connection, clsRicarica Ricarica, int IdNegozio, int IdCassa, string DescCassa, int IdOperatore, string DescOperatore, string TipoCassa)
        {
            bool lResult = false;
            try
            {
                // Only a live plain top-up qualifies. A reversal row or an already reversed top-up
                // returns false without touching the database.
                if (Ricarica.Stato == 1 && Ricarica.Tipo == "V")
                {
                    // The card is reloaded so Create works on its current data. Its Agg fields are
                    // then overwritten with the shop, desk and operator doing the reversal.
                    clsTessera oTessera = new clsTessera(Connection, Ricarica.IdTessera, Ricarica.IdTipo);
                    if (oTessera.Load())
                    {
                        oTessera.IdNegozioAgg = IdNegozio;
                        oTessera.IdCassaAgg = IdCassa;
                        oTessera.DescCassaAgg = DescCassa;
                        oTessera.IdOperatoreAgg = IdOperatore;
                        oTessera.DescOperatoreAgg = DescOperatore;
                        oTessera.TipoCassaAgg = TipoCassa;
                        // Reusing the original mode gives the reversal the same mode of payment as
                        // the top-up.
                        oTessera.ModPag = Ricarica.ModPag;
                        // Reverses the full Valore with AggiungiCostoRicarica false, so the
                        // reversal row carries a charge of 0.
                        lResult = Create(Connection, oTessera, "A", Ricarica.Valore, Ricarica.IdOperazione, false) != null;
                        if (lResult)
                        {
                            // Mirrors in memory the STATO = 0 that Create wrote, so the caller's
                            // object matches the database.
                            Ricarica.Stato = 0;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                log.Error("clsRicarica.MakeStorno " + Ricarica.IdOperazione.ToString(), ex);
                lResult = false;
            }
            return lResult;
        }

        /// <summary>The newest top-up operation (or its reversal) of the card, 0 when none.</summary>
        public static int GetMaxIdOperazioneRicarica(IConnection Connection, string IdTessera, int IdTipo)
        {
            // Rows of either Tipo count. Any error also yields 0, which cannot be told apart from
            // a card with no top-ups.
            int nResult = 0;
            try
            {
                clsParameters oPar = new clsParameters();
                oPar.Add(":pIDTESSERA", IdTessera);
                oPar.Add(":pIDTIPO", IdTipo);
                IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery("select MAX(IDOPERAZIONE) as IDOPERAZIONE from B_RICARICA where IDTESSERA = :pIDTESSERA and IDTIPO = :pIDTIPO", oPar);
                if (!oRs.EOF && !oRs.Fields("idoperazione").IsNull)
                {
                    nResult = int.Parse(oRs.Fields("idoperazione").Value.ToString());
                }
                oRs.Close();
            }
            catch
            {
                nResult = 0;
            }
            return nResult;
        }

        /// <summary>
        /// Adds the top-up charge column to B_RICARICA on a database made before it existed.
        /// </summary>
        public static void CheckFieldCostoRicarica(IConnection Connection)
        {
            try
            {
                // USER_TAB_COLUMNS lists only the connected schema's own tables, so this checks
                // the B_RICARICA owned by the logged-in user.
                IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery("select COLUMN_NAME from USER_TAB_COLUMNS where TABLE_NAME = 'B_RICARICA' and COLUMN_NAME = 'COSTO_RICARICA'");
                bool lExists = !oRs.EOF;
                oRs.Close();
                if (!lExists)
                {
                    // DEFAULT 0 gives rows written before the column existed a charge of 0, which
                    // Load then reads like any other value.
                    Connection.ExecuteNonQuery("alter table B_RICARICA add (COSTO_RICARICA NUMBER DEFAULT 0)", false);
                }
            }
            catch (Exception ex)
            {
                // Errors are logged and swallowed, so the caller goes on whether or not the column
                // was added.
                log.Error("clsRicarica.CheckFieldCostoRicarica", ex);
            }
        }

        public override string ToString()
        {
            // A one-line summary for logs, without the mode, desk and operator fields.
            return "IdOperazione " + IdOperazione.ToString() + " IdTessera " + IdTessera + " Tipo " + Tipo + " Valore " + Valore.ToString() + " Saldo " + Saldo.ToString() + " Stato " + Stato.ToString();
        }
    }
}
