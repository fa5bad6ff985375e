/*
 * Reads ticket, seat, tax and sale data from an Oracle schema through the Priradex connection
 * wrapper, and creates and seeds one tax table when it is missing. Each lookup reports success
 * through its Boolean return and puts the exception text in the ref errorMessage. Results go back
 * through a caller-supplied callback or straight into a Models.cTicket. Most queries walk the
 * whole record set, so the last row's value wins, and a hard-coded default goes through when no
 * row matches. Seat-sector and capacity lookups fall back from posti to posti_x, and several
 * getters return constants without querying.
 */
using System;
using System.Linq;
using System.Text;

namespace SealsServer.Oracle
{
    public partial class OracleLib
    {
        Priradex.Data.oracle.CConnectionOracle connTex;
        private static readonly log4net.ILog Logger = log4net.LogManager.GetLogger(typeof(OracleLib));

        /// <summary>
        /// Makes sure IVA_SUPPLEMENTO exists, creating and seeding it through createTableIva only
        /// when checkTableName ran without error and found no row. The Boolean results of the two
        /// helpers do not set this method's return value. It returns true unless an exception
        /// reaches the catch, so a failed check or creation can still end with true.
        /// </summary>
        public Boolean databaseUpdate(Priradex.Data.oracle.CConnectionOracle conn, ref String errorMessage, ref Int32 errorCode)
        {
            errorMessage = "";
            errorCode = 0;
            bool exist = false;
            try
            {
                // checkTableName returns false when its own query throws, and exist then stays
                // false. The guard keeps a failed lookup from being read as a missing table.
                if (checkTableName(conn, "IVA_SUPPLEMENTO", ref exist, ref errorMessage, ref errorCode))
                {
                    if (!exist)
                        createTableIva(conn, ref errorMessage, ref errorCode);
                }

            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Sets exist to true when user_tables, which lists only tables owned by the connected
        /// user, has a row whose name equals TABLE_NAME. Oracle keeps unquoted identifiers in upper
        /// case there, so the name has to be passed in upper case, as databaseUpdate does with
        /// "IVA_SUPPLEMENTO". A return of true means the query ran, not that the table exists.
        /// </summary>
        private Boolean checkTableName(Priradex.Data.oracle.CConnectionOracle conn, String TABLE_NAME, ref Boolean exist, ref String errorMessage, ref Int32 errorCode)
        {
            errorMessage = "";
            errorCode = 0;
            exist = false;

            var sr = new StringBuilder();
            sr
                .Append(" select")
                .Append(" table_name")
                .Append(" from user_tables")
                .Append(" where")
                .Append(" table_name = :TABLE_NAME");

            var v = sr.ToString();
            try
            {
                var y = new Priradex.Data.clsParameters(":TABLE_NAME", TABLE_NAME);
                var D = (Priradex.Data.oracle.CRecordSetOracle)conn.ExecuteQuery(v, y);

                // The rows are not read. Reaching at least one row before EOF is enough to mark
                // the table as present.
                while (!D.EOF)
                {
                    exist = true;
                    D.MoveNext();
                }

                D.Close();

            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Creates CINEMA.IVA_SUPPLEMENTO with a rate column and a date column that defaults to
        /// sysdate, then seeds it through insertIvaSupplemento. The seeding runs only when
        /// ExecuteNonQuery reports more than zero affected rows. Otherwise the method returns
        /// false. An exception also returns false but leaves errorMessage as it was.
        /// </summary>
        private Boolean createTableIva(Priradex.Data.oracle.CConnectionOracle conn, ref String errorMessage, ref Int32 errorCode)
        {
            try
            {
                var sr = new StringBuilder();
                sr
                    .Append("CREATE TABLE CINEMA.IVA_SUPPLEMENTO")
                    .Append(" (")
                    .Append(" PERC_IVA      NUMBER,")
                    .Append(" DATA_AGG      DATE      DEFAULT sysdate")
                    .Append(" )")
                    .Append(" LOGGING")
                    .Append(" NOCOMPRESS")
                    .Append(" NOCACHE")
                    .Append(" NOPARALLEL")
                    .Append(" NOMONITORING");

                var v = sr.ToString();

                // The second argument asks the wrapper to commit, the same flag
                // insertIvaSupplemento passes on as its commit parameter.
                Int32 iRowsAffected = conn.ExecuteNonQuery(v, true);

                if (iRowsAffected > 0)
                    return insertIvaSupplemento(conn, true, ref errorMessage, ref errorCode);


            }
            catch (Exception)
            {
                return false;
            }

            return false;

        }

        /// <summary>
        /// Inserts one row with rate 10 and a fixed early effective date, so that
        /// GetIvaSupplementoFromTable_Iva_Supplemento's data_agg &lt;= sysdate filter sees it as
        /// already in effect. The method returns true only when at least one row is reported
        /// inserted. An exception returns false without touching errorMessage.
        /// </summary>
        private Boolean insertIvaSupplemento(Priradex.Data.oracle.CConnectionOracle conn, Boolean commit, ref String errorMessage, ref Int32 errorCode)
        {
            try
            {
                var sr = new StringBuilder();
                sr
                    .Append("insert into iva_supplemento select 10, to_date('01-01-2000', 'dd-mm-yyyy') from dual");

                var v = sr.ToString();

                Int32 iRowsAffected = conn.ExecuteNonQuery(v, commit);


                if (iRowsAffected > 0)
                    return true;

            }
            catch (Exception)
            {
                return false;
            }

            return false;

        }

        /// <summary>
        /// Builds CINEMA.POSTI_X with the seat columns, including idsala, idposto and odp, that
        /// GetOrdineDiPostoX and GetCapienzaSettoreX query. It has the same return rules as
        /// createTableIva: true only when both the create and the follow-up call report affected
        /// rows.
        /// </summary>
        private Boolean createTablePostiX(Priradex.Data.oracle.CConnectionOracle conn, ref String errorMessage, ref Int32 errorCode)
        {
            try
            {
                var sr = new StringBuilder();
                sr
                    .Append("CREATE TABLE CINEMA.POSTI_X")
                    .Append(" (")
                    .Append(" IDSALA       NUMBER(5),")
                    .Append(" IDPOSTO      VARCHAR2(9 BYTE),")
                    .Append(" PRENOTABILE  NUMBER(1),")
                    .Append(" ORDINE_VEN   NUMBER(5),")
                    .Append(" FILA         NUMBER(5),")
                    .Append(" COLONNA      NUMBER(5),")
                    .Append(" ODP          VARCHAR2(2 BYTE),")
                    .Append(" DESC_ESTESA  VARCHAR2(50 BYTE)")
                    .Append(" )")
                    .Append(" LOGGING")
                    .Append(" NOCOMPRESS")
                    .Append(" NOCACHE")
                    .Append(" NOPARALLEL")
                    .Append(" NOMONITORING");

                var v = sr.ToString();

                Int32 iRowsAffected = conn.ExecuteNonQuery(v, true);

                if (iRowsAffected > 0)
                    return insertIvaSupplemento(conn, true, ref errorMessage, ref errorCode);


            }
            catch (Exception)
            {
                return false;
            }

            return false;
        }

        /// <summary>
        /// Sends the constant "E" to the callback without querying, and always returns true.
        /// </summary>
        private Boolean GetValuta(Priradex.Data.oracle.CConnectionOracle conn, Action<String> valuta, ref String errorMessage, ref Int32 errorCode)
        {
            errorMessage = "";
            errorCode = 0;
            valuta("E");
            return true;
        }

        /// <summary>
        /// Reads the rate for one calendar entry from iva_intrattenimento. If there is no row it
        /// reports 10.0, and with several rows it reports the last one's value. The callback runs
        /// only on success. A non-numeric iva value makes Double.Parse throw, which returns false
        /// with its message.
        /// </summary>
        private Boolean GetIvaSupplemento(Priradex.Data.oracle.CConnectionOracle conn, Action<Double> iva, Int64 idcalend, ref String errorMessage, ref Int32 errorCode)
        {
            // The 10.0 default differs from getIvaIntrattenimento, which runs the same query but
            // starts at 0.
            Double xiva = 10.0;
            errorMessage = "";
            errorCode = 0;

            var sr = new StringBuilder();
            sr
                .Append("select")
                .Append(" iva")
                .Append(" from iva_intrattenimento")
                .Append(" where")
                .Append(" idcalend = :idcalend");

            var v = sr.ToString();
            try
            {
                var y = new Priradex.Data.clsParameters(":idcalend", idcalend);
                var D = (Priradex.Data.oracle.CRecordSetOracle)conn.ExecuteQuery(v, y);
                while (!D.EOF)
                {

                    xiva = Double.Parse(D.Fields("iva").Value.ToString());

                    D.MoveNext();

                }
                D.Close();

                iva(xiva);
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }
            return true;
        }

        private Boolean GetIvaSupplementoFromTable_Iva_Supplemento(Priradex.Data.oracle.CConnectionOracle conn, Action<Double> iva, ref String errorMessage, ref Int32 errorCode)
        {
            Double xiva = 10.0;
            errorMessage = "";
            errorCode = 0;

            var sr = new StringBuilder();
            // Only rows already in effect are read, in ascending date order. Because the loop
            // keeps the last value, the most recent effective rate wins. With no such row, the result is
            // 10.
            sr
                .Append(" select")
                .Append(" perc_iva")
                .Append(" from iva_supplemento")
                .Append(" where")
                .Append(" data_agg <= sysdate")
                .Append(" order by data_agg asc");

            var v = sr.ToString();
            try
            {
                var D = (Priradex.Data.oracle.CRecordSetOracle)conn.ExecuteQuery(v);
                while (!D.EOF)
                {

                    xiva = Double.Parse(D.Fields("perc_iva").Value.ToString());

                    D.MoveNext();

                }
                D.Close();

                iva(xiva);
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Reports 0 through the callback without querying, and always returns true.
        /// </summary>
        private Boolean GetImponibilePerImpostaIntrattenimenti(Priradex.Data.oracle.CConnectionOracle conn, Action<Int32> setValue, ref String errorMessage, ref Int32 errorCode)
        {
            errorMessage = "";
            errorCode = 0;
            setValue(0);
            return true;
        }
        
        /// <summary>
        /// Computes a multiplier from a coded event type and an integer rate. The rate counts only
        /// when it is non-zero: then the result is (surcharge + iva + 100) / 100. When iva is 0, a
        /// fixed per-type constant is used instead. For example, TipoEvento "30" with iva 10 gives
        /// (60 + 10 + 100) / 100.00 = 1.7, and with iva 0 it gives 1.8.
        /// </summary>
        private Boolean GetImpostaIntrattenimenti(Action<Double> imposta, String TipoEvento, Int32 iva, ref String errorMessage, ref Int32 errorCode)
        {
            // There is no try block here. A TipoEvento that is null or not an integer makes
            // Int32.Parse throw out to the caller instead of returning false.
            Int32 xTipoEvento = Int32.Parse(TipoEvento);

            errorMessage = "";
            errorCode = 0;

            Double xImposta1 = 0.0;
            Double xImposta2 = 0;

            switch (xTipoEvento)
            {
                case 30:
                    // The sum is integer arithmetic, and the division by the double literal 100.00
                    // keeps the fraction. Dividing by 100 would truncate 170 / 100 to 1.
                    xImposta1 = (60 + iva + 100) / 100.00;
                    xImposta2 = 1.8;
                    break;
                case 33:
                    xImposta1 = (10 + iva + 100) / 100.00;
                    xImposta2 = 1.1;
                    break;
                case 61:
                    xImposta1 = (16 + iva + 100) / 100.00;
                    xImposta2 = 1.36;
                    break;
                case 64:
                    xImposta1 = (16 + iva + 100) / 100.00;
                    xImposta2 = 1.36;
                    break;
                case 78:
                    xImposta1 = (8 + iva + 100) / 100.00;
                    xImposta2 = 1.28;
                    break;
                case 84:
                    xImposta1 = (8 + iva + 100) / 100.00;
                    xImposta2 = 1.28;
                    break;
                case 85:
                    xImposta1 = (8 + iva + 100) / 100.00;
                    xImposta2 = 1.28;
                    break;
                case 54:
                    xImposta1 = (16 + iva + 100) / 100.00;
                    xImposta2 = 1.37;
                    break;
                // Any type not listed uses a zero surcharge: an iva of 10 gives 1.1, and an iva of
                // 0 falls back to 1.36.
                default:
                    xImposta1 = (0 + iva + 100) / 100.00;
                    xImposta2 = 1.36;
                    break;
            }

            // Both values are computed in the switch, and only here is one of them chosen by
            // whether iva is zero.
            if (iva == 0)
            {
                imposta(xImposta2);
            }
            else
            {
                imposta(xImposta1);
            }

            return true;
        }

        /// <summary>
        /// Computes the same kind of multiplier from table data: (perc_intra + iva + 100) / 100 for
        /// the te_imposte row matching TipoEvento. For example, perc_intra 16 with iva 10 gives
        /// 1.26. If no row matches, the callback gets 0. With several rows, the last one wins.
        /// </summary>
        private Boolean GetImpostaIntrattenimenti(Priradex.Data.oracle.CConnectionOracle conn, Action<Double> imposta, String TipoEvento, Double iva, ref String errorMessage, ref Int32 errorCode)
        {
            Double ximposta = 0;
            errorMessage = "";
            errorCode = 0;
            Double IVA;

            var sr = new StringBuilder();
            sr
                .Append(" select")
                .Append(" perc_iva,")
                .Append(" perc_intra")
                .Append(" from te_imposte")
                .Append(" where")
                .Append(" te = :te");

            var query = sr.ToString();
            try
            {
                // TipoEvento is bound as a string here, while the overload without a connection
                // parses it to an integer.
                var x = new Priradex.Data.clsParameters(":te", TipoEvento);
                var D = (Priradex.Data.oracle.CRecordSetOracle)conn.ExecuteQuery(query, x);
                while (!D.EOF)
                {

                    IVA = Double.Parse(D.Fields("perc_intra").Value.ToString());
                    ximposta = (IVA + iva + 100) / 100.00;

                    D.MoveNext();

                }
                D.Close();

                imposta(ximposta);
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }
            return true;
        }

        
        /// <summary>
        /// Maps an event type code to a default integer rate. Code 33 gives 0, and every other
        /// code, listed or not, gives 20. A non-numeric TipoEvento makes Int32.Parse throw out of
        /// the method, because it has no try block.
        /// </summary>
        private Boolean GetIvaDefault(Action<Int32> iva, String TipoEvento, ref String errorMessage, ref Int32 errorCode)
        {
            Int32 xTipoEvento = Int32.Parse(TipoEvento);
            Int32 xIva = 0;

            errorMessage = "";
            errorCode = 0;
            
            switch (xTipoEvento)
            {
                case 30:
                    xIva = 20;
                    break;
                case 33:
                    xIva = 0;
                    break;
                case 61:
                    xIva = 20;
                    break;
                case 64:
                    xIva = 20;
                    break;
                case 78:
                    xIva = 20;
                    break;
                case 85:
                    xIva = 20;
                    break;
                case 84:
                    xIva = 20;
                    break;
                default:
                    xIva = 20;
                    break;
            }

            iva(xIva);
            return true;
        }

        /// <summary>
        /// Reads perc_iva from the te_imposte row for TipoEvento and reports it as a Double. It
        /// reports 0 when no row matches, and the last value when several do. This is the same
        /// query the other GetImpostaIntrattenimenti overload uses for perc_intra.
        /// </summary>
        private Boolean GetIvaDefault(Priradex.Data.oracle.CConnectionOracle conn, Action<Double> iva, String TipoEvento, ref String errorMessage, ref Int32 errorCode)
        {
            Double xiva = 0;

            errorMessage = "";
            errorCode = 0;

            var sr = new StringBuilder();
            sr
                .Append(" select")
                .Append(" perc_iva,")
                .Append(" perc_intra")
                .Append(" from te_imposte")
                .Append(" where")
                .Append(" te = :te");

            var v = sr.ToString();
            try
            {
                var x = new Priradex.Data.clsParameters(":te", TipoEvento);
                var D = (Priradex.Data.oracle.CRecordSetOracle)conn.ExecuteQuery(v, x);
                while (!D.EOF)
                {

                    xiva = Double.Parse(D.Fields("perc_iva").Value.ToString());

                    D.MoveNext();

                }
                D.Close();

                iva(xiva);
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Same lookup as GetIvaSupplemento but keyed by an Int32 idcalend, and a missing row
        /// reports 0, not 10.0.
        /// </summary>
        private Boolean getIvaIntrattenimento(Priradex.Data.oracle.CConnectionOracle conn, Action<Double> iva, Int32 idcalend, ref String errorMessage, ref Int32 errorCode)
        {

            Double xiva = 0;
            errorMessage = "";
            errorCode = 0;

            var sr = new StringBuilder();
            sr
                .Append("select")
                .Append(" iva")
                .Append(" from iva_intrattenimento")
                .Append(" where")
                .Append(" idcalend = :idcalend");

            var v = sr.ToString();
            try
            {
                var x = new Priradex.Data.clsParameters(":idcalend", idcalend);
                var D = (Priradex.Data.oracle.CRecordSetOracle)conn.ExecuteQuery(v, x);
                while (!D.EOF)
                {

                    xiva = Double.Parse(D.Fields("iva").Value.ToString());

                    D.MoveNext();

                }
                D.Close();

                iva(xiva);
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Finds the highest gross price, in hundredths, among still-valid tickets that share a
        /// tariff with idbiglietto and whose ticket type has the rewritten title type. The
        /// aggregate with nvl returns exactly one row, so a lack of matches reports 0. For example,
        /// a highest price of 7.5 is reported as 750.
        /// </summary>
        private Boolean getImportoOmaggioIntrattenimento(Priradex.Data.oracle.CConnectionOracle conn, Action<Int32> ImportoOmaggio, Int32 idbiglietto, String tipo_titolo, ref String errorMessage, ref Int32 errorCode)
        {

            Int32 xImportoOmaggio = 0;
            errorMessage = "";
            errorCode = 0;
            // The first character of tipo_titolo is replaced with "I" and the second is kept, so
            // "AB" becomes "IB". Anything after the second character is dropped. This runs before
            // the try, so a null value or one shorter than two characters throws out of the
            // method.
            tipo_titolo = "I" + tipo_titolo.Substring(1, 1);

            var sr = new StringBuilder();
            sr
                .Append("select")
                .Append(" nvl(max(prezzo_lordo)*100, 0) as prezzo_lordo")
                .Append(" from biglietto")
                .Append(" where")
                .Append(" idtipobigl in (select idtipobigl from tipo_biglietto where tipo_titolo = :tipo_titolo)")
                .Append(" and")
                .Append(" idtariffa in (select idtariffa from biglietto where idbiglietto = :idbiglietto)")
                .Append(" and")
                .Append(" (fine_validita > sysdate or fine_validita is null)");

            var v = sr.ToString();
            try
            {
                var x = new Priradex.Data.clsParameters(":tipo_titolo", tipo_titolo);
                x.Add(new Priradex.Data.clsParameter(":idbiglietto", idbiglietto));
                var D = (Priradex.Data.oracle.CRecordSetOracle)conn.ExecuteQuery(v, x);
                while (!D.EOF)
                {

                    // Int32.Parse needs the scaled price to be a whole number. A price with more
                    // than two decimals gives a fractional value, which fails here and returns
                    // false.
                    xImportoOmaggio = Int32.Parse(D.Fields("prezzo_lordo").Value.ToString());

                    D.MoveNext();

                }
                D.Close();

                ImportoOmaggio(xImportoOmaggio);
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Reports the cancellation reason code stored in annullati for a sale. It reports "003"
        /// when the sale has no row, and the last code when it has several. On an exception the
        /// callback is not called, so the caller gets no code at all.
        /// </summary>
        public Boolean GetCausaleAnnullamento(Priradex.Data.oracle.CConnectionOracle conn, Action<String> codiceCausale, Int64 idvend, ref String errorMessage, ref Int32 errorCode)
        {

            String xcodiceCausale = "003";
            errorMessage = "";
            errorCode = 0;

            var sr = new StringBuilder();
            sr
                .Append("select")
                .Append(" codice")
                .Append(" from annullati")
                .Append(" where")
                .Append(" idvend = :idvend");

            var v = sr.ToString();
            try
            {
                var x = new Priradex.Data.clsParameters(":idvend", idvend);

                var D = (Priradex.Data.oracle.CRecordSetOracle)conn.ExecuteQuery(v, x);
                while (!D.EOF)
                {

                    xcodiceCausale = D.Fields("codice").Value.ToString();

                    D.MoveNext();

                }
                D.Close();

                codiceCausale(xcodiceCausale);
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Reports the prestampa value for a sale, or an empty string when there is none. Unlike
        /// the other lookups, it does not reset errorMessage or errorCode on entry, so on success
        /// they keep whatever the caller passed in.
        /// </summary>
        private Boolean GetPrestampa(Priradex.Data.oracle.CConnectionOracle conn, Action<String> Prestampa, Int64 idvend, ref String errorMessage, ref Int32 errorCode)
        {

            String xPrestampa = "";

            var sr = new StringBuilder();
            sr
                .Append("select")
                .Append(" prestampa")
                .Append(" from prestampa")
                .Append(" where")
                .Append(" idvend = :idvend");

            var v = sr.ToString();
            try
            {
                var x = new Priradex.Data.clsParameters(":idvend", idvend);

                var D = (Priradex.Data.oracle.CRecordSetOracle)conn.ExecuteQuery(v, x);
                while (!D.EOF)
                {

                    xPrestampa = D.Fields("prestampa").Value.ToString();

                    D.MoveNext();

                }
                D.Close();

                Prestampa(xPrestampa);
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Copies up to three pairs of complementary-service code and amount for a sale into the
        /// ticket. If the sale has no row, the ticket fields are left as they were.
        /// </summary>
        private Boolean GetPrestazioniComplementari(Priradex.Data.oracle.CConnectionOracle conn, Models.cTicket ticket, Int64 idvend, ref String errorMessage, ref Int32 errorCode)
        {
            errorMessage = "";
            errorCode = 0;

            var sr = new StringBuilder();
            // nvl turns a missing code into three spaces and a missing amount into 0, so the
            // ticket always gets fixed-width text and a parseable number. The amounts are scaled
            // by 100 into hundredths, for example 2.5 becomes 250.
            sr
                .Append("select")
                .Append(" nvl(codiceprestazione1,'   ') as codiceprestazione1,")
                .Append(" nvl(importorelativo1,0)*100 as importorelativo1,")
                .Append(" nvl(codiceprestazione2,'   ') as codiceprestazione2,")
                .Append(" nvl(importorelativo2,0)*100 as importorelativo2,")
                .Append(" nvl(codiceprestazione3,'   ') as codiceprestazione3,")
                .Append(" nvl(importorelativo3,0)*100 as importorelativo3")
                .Append(" from prestazioni_complementari")
                .Append(" where")
                .Append(" idvend = :idvend");

            var v = sr.ToString();
            try
            {
                var x = new Priradex.Data.clsParameters(":idvend", idvend);

                var D = (Priradex.Data.oracle.CRecordSetOracle)conn.ExecuteQuery(v, x);
                while (!D.EOF)
                {

                    ticket.CodicePrestazione_1 = D.Fields("codiceprestazione1").Value.ToString();
                    // The fields are assigned in order. A parse failure on a later amount leaves
                    // the earlier fields of that row already written before the method returns
                    // false.
                    ticket.ImportoRelativo_1 = Int32.Parse(D.Fields("importorelativo1").Value.ToString());
                    ticket.CodicePrestazione_2 = D.Fields("codiceprestazione2").Value.ToString();
                    ticket.ImportoRelativo_2 = Int32.Parse(D.Fields("importorelativo2").Value.ToString());
                    ticket.CodicePrestazione_3 = D.Fields("codiceprestazione3").Value.ToString();
                    ticket.ImportoRelativo_3 = Int32.Parse(D.Fields("importorelativo3").Value.ToString());

                    D.MoveNext();

                }
                D.Close();

            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Finds the seat's sector code in posti and falls back to posti_x when it is empty. The
        /// callback runs on both the success and the error path, so the caller gets a value even
        /// when the method returns false.
        /// </summary>
        private Boolean GetOrdineDiPosto(Priradex.Data.oracle.CConnectionOracle conn, Action<String> ODP, Int32 idsala, String idposto, ref String errorMessage, ref Int32 errorCode)
        {
            String odp = "";
            errorMessage = "";
            errorCode = 0;

            var sr = new StringBuilder();
            sr
                .Append("select")
                .Append(" odp")
                .Append(" from posti")
                .Append(" where")
                .Append(" idsala = :idsala")
                .Append(" and")
                .Append(" idposto = :idposto");

            var v = sr.ToString();
            try
            {
                var x = new Priradex.Data.clsParameters(":idsala", idsala);
                x.Add(new Priradex.Data.clsParameter(":idposto", idposto));

                var D = (Priradex.Data.oracle.CRecordSetOracle)conn.ExecuteQuery(v, x);
                while (!D.EOF)
                {

                    odp = D.Fields("odp").Value.ToString();

                    D.MoveNext();

                }
                D.Close();

                if (String.IsNullOrEmpty(odp))
                {
                    // GetOrdineDiPostoX reports "PT" when posti_x has no row either, so an unknown
                    // seat ends as "PT". Its Boolean result is ignored, and its errorMessage is
                    // kept only when this method itself later throws.
                    GetOrdineDiPostoX(conn, (value) => { odp = value; }, idsala, idposto, ref errorMessage, ref errorCode);
                }

                ODP(odp);
            }
            catch (Exception e)
            {
                // A code found before the failure is kept. Only an empty one is replaced with
                // "PT".
                if (String.IsNullOrEmpty(odp))
                {
                    odp = "PT";
                }

                ODP(odp);
                errorMessage = e.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Reads the sector code from posti_x and reports it, starting from "PT" so that a missing
        /// row gives "PT". The callback runs on both the success and the error path.
        /// </summary>
        private Boolean GetOrdineDiPostoX(Priradex.Data.oracle.CConnectionOracle conn, Action<String> ODP, Int32 idsala, String idposto, ref String errorMessage, ref Int32 errorCode)
        {
            String odp = "PT";
            errorMessage = "";
            errorCode = 0;

            var sr = new StringBuilder();
            sr
                .Append("select")
                .Append(" odp")
                .Append(" from posti_x")
                .Append(" where")
                .Append(" idsala = :idsala")
                .Append(" and")
                .Append(" idposto = :idposto");

            var v = sr.ToString();
            try
            {
                var x = new Priradex.Data.clsParameters(":idsala", idsala);
                x.Add(new Priradex.Data.clsParameter(":idposto", idposto));

                var D = (Priradex.Data.oracle.CRecordSetOracle)conn.ExecuteQuery(v, x);
                while (!D.EOF)
                {

                    odp = D.Fields("odp").Value.ToString();

                    D.MoveNext();

                }
                D.Close();

                ODP(odp);
            }
            catch (Exception e)
            {
                ODP(odp);
                errorMessage = e.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Counts the seats of a hall that have the given sector code in posti, and uses the
        /// posti_x count when posti has none. count(*) always returns one row, so a lack of seats
        /// reaches the fallback as 0, not as an empty result.
        /// </summary>
        private Boolean GetCapienzaSettore(Priradex.Data.oracle.CConnectionOracle conn, Action<Int32> capienza, Int32 idsala, String odp, ref String errorMessage, ref Int32 errorCode)
        {
            Int32 capienzaSettore = 0;
            errorMessage = "";
            errorCode = 0;

            var sr = new StringBuilder();
            sr
                .Append("select")
                .Append(" count(*) as capienza")
                .Append(" from posti")
                .Append(" where")
                .Append(" idsala = :idsala")
                .Append(" and")
                .Append(" odp = :odp");

            var v = sr.ToString();
            try
            {
                var x = new Priradex.Data.clsParameters(":idsala", idsala);
                x.Add(new Priradex.Data.clsParameter(":odp", odp));

                var D = (Priradex.Data.oracle.CRecordSetOracle)conn.ExecuteQuery(v, x);
                while (!D.EOF)
                {

                    capienzaSettore = Int32.Parse(D.Fields("capienza").Value.ToString());

                    D.MoveNext();

                }
                D.Close();

                if (capienzaSettore == 0)
                {
                    // The lambda writes the fallback's result back into capienzaSettore, which is
                    // then reported by the next line. The fallback reports at least 1 on its
                    // success path, so a sector missing from both tables gives a capacity of 1,
                    // not 0.
                    GetCapienzaSettoreX(conn, (int value) => { capienzaSettore = value; }, idsala, odp, ref errorMessage, ref errorCode);
                }
                capienza(capienzaSettore);
            }
            catch (Exception e)
            {
                // Math.Max keeps the capacity reported on failure from being 0 when the failure
                // came before any count was read.
                capienza(Math.Max(capienzaSettore, 1));
                errorMessage = e.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Counts the seats with the sector code in posti_x. On the success path Math.Max raises a
        /// 0 count to 1. On an exception it reports the value held at that point, which starts at
        /// 1.
        /// </summary>
        private Boolean GetCapienzaSettoreX(Priradex.Data.oracle.CConnectionOracle conn, Action<Int32> capienza, Int32 idsala, String odp, ref String errorMessage, ref Int32 errorCode)
        {
            Int32 capienzaSettore = 1;
            errorMessage = "";
            errorCode = 0;

            var sr = new StringBuilder();
            sr
                .Append("select")
                .Append(" count(*) as capienza")
                .Append(" from posti_x")
                .Append(" where")
                .Append(" idsala = :idsala")
                .Append(" and")
                .Append(" odp = :odp");

            var v = sr.ToString();
            try
            {
                var x = new Priradex.Data.clsParameters(":idsala", idsala);
                x.Add(new Priradex.Data.clsParameter(":odp", odp));

                var D = (Priradex.Data.oracle.CRecordSetOracle)conn.ExecuteQuery(v, x);
                while (!D.EOF)
                {

                    capienzaSettore = Int32.Parse(D.Fields("capienza").Value.ToString());

                    D.MoveNext();

                }
                D.Close();

                capienza(Math.Max(capienzaSettore, 1));
            }
            catch (Exception e)
            {
                capienza(capienzaSettore);
                errorMessage = e.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Reads app_code from the transaction row of a sale. It reports an empty string when there
        /// is none, and it also calls the callback on the error path.
        /// </summary>
        private Boolean GetCodiceRichiedenteEmissioneSigillo(Priradex.Data.oracle.CConnectionOracle conn, Action<String> CPV, Int64 idvend, ref String errorMessage, ref Int32 errorCode)
        {
            String codicecpv = "";
            errorMessage = "";
            errorCode = 0;

            var sr = new StringBuilder();
            sr
                .Append("select")
                .Append(" app_code")
                .Append(" from transaction")
                .Append(" where")
                .Append(" idvend = :idvend");

            var v = sr.ToString();
            try
            {
                var x = new Priradex.Data.clsParameters(":idvend", idvend);

                var D = (Priradex.Data.oracle.CRecordSetOracle)conn.ExecuteQuery(v, x);
                while (!D.EOF)
                {

                    codicecpv = D.Fields("app_code").Value.ToString();

                    D.MoveNext();

                }
                D.Close();

                CPV(codicecpv);

            }
            catch (Exception e)
            {
                CPV(codicecpv);
                errorMessage = e.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Reports the constant "S". The try only guards the caller's callback, so its exception
        /// text ends up in errorMessage.
        /// </summary>
        private Boolean GetSpettacoloIntrattenimento(Priradex.Data.oracle.CConnectionOracle conn, Action<String> SI, ref String errorMessage, ref Int32 errorCode)
        {
            String si = "S";
            errorMessage = "";
            errorCode = 0;
            try
            {
                SI(si);
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Reports the constant "01" without querying. A callback exception is caught and returned
        /// as false.
        /// </summary>
        private Boolean getTipoEvento(Priradex.Data.oracle.CConnectionOracle conn, Action<String> TE, ref String errorMessage, ref Int32 errorCode)
        {

            String te = "01";
            errorMessage = "";
            errorCode = 0;
            try
            {
                TE(te);
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }
            return true;
        }


        /// <summary>
        /// Reads the event type recorded for a sale in smart_tessere_te. It reports "00" when there
        /// is no row. The callback is not called on an exception.
        /// </summary>
        private Boolean getTipoEventoAbbonamento(Priradex.Data.oracle.CConnectionOracle conn, Action<String> TE, Int32 idvend, ref String errorMessage, ref Int32 errorCode)
        {

            String te = "00";
            errorMessage = "";
            errorCode = 0;

            var sr = new StringBuilder();
            sr
                .Append("select")
                .Append(" te")
                .Append(" from smart_tessere_te")
                .Append(" where")
                .Append(" idvend = :idvend");

            var v = sr.ToString();
            try
            {
                var x = new Priradex.Data.clsParameters(":idvend", idvend);

                var D = (Priradex.Data.oracle.CRecordSetOracle)conn.ExecuteQuery(v, x);
                while (!D.EOF)
                {
                    te = D.Fields("te").Value.ToString();

                    D.MoveNext();

                }
                D.Close();

                TE(te);
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Fills the ticket with the issue and seal data logged for a sale in log_transazioni. The
        /// date, progressive number and codes come from the last matching row. If the sale has no
        /// row, the ticket is left unchanged.
        /// </summary>
        private Boolean getDatiSigilloTF(Priradex.Data.oracle.CConnectionOracle conn, Models.cTicket cTicket, Int64 idvend, ref String errorMessage, ref Int32 errorCode)
        {
            errorMessage = "";
            errorCode = 0;

            var sr = new StringBuilder();
            sr
                .Append("select")
                .Append(" codice_fiscale_titolare,")
                .Append(" data_ora_emissione,")
                .Append(" data_emissione_annullamento,")
                .Append(" ora_emissione_annullamento,")
                .Append(" progressivo_titolo,")
                .Append(" codice_punto_vendita,")
                .Append(" sigillo,")
                .Append(" codice_sistema,")
                .Append(" codice_carta")
                .Append(" from log_transazioni")
                .Append(" where")
                .Append(" idvend = :idvend");

            var v = sr.ToString();
            try
            {
                var x = new Priradex.Data.clsParameters(":idvend", idvend);

                var D = (Priradex.Data.oracle.CRecordSetOracle)conn.ExecuteQuery(v, x);
                while (!D.EOF)
                {
                    cTicket.CFTitolare = D.Fields("codice_fiscale_titolare").Value.ToString();
                    // The column is turned into a string and then parsed back into a DateTime. A
                    // value that does not parse, or a null one, goes to the catch after CFTitolare
                    // has already been written.
                    cTicket.DataOraEmissioneAnnullamentoTitolo = DateTime.Parse(D.Fields("data_ora_emissione").Value.ToString());
                    cTicket.DataEmissione = D.Fields("data_emissione_annullamento").Value.ToString();
                    cTicket.OraEmissione = D.Fields("ora_emissione_annullamento").Value.ToString();
                    cTicket.NumProgTitolo = Int32.Parse(D.Fields("progressivo_titolo").Value.ToString());
                    cTicket.Sigillo = D.Fields("sigillo").Value.ToString();
                    cTicket.CodiceSistema = D.Fields("codice_sistema").Value.ToString();
                    cTicket.CodiceCarta = D.Fields("codice_carta").Value.ToString();

                    D.MoveNext();
                }
                D.Close();

            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }
            return true;
        }


        /// <summary>
        /// Copies DataOraEmissioneAnnullamentoTitolo into both LtaDate and LogDate. That field is
        /// the one getDatiSigilloTF fills, so this call gives meaningful dates only after that
        /// method has run for the same ticket.
        /// </summary>
        private Boolean ImpostaDatiLTA(Priradex.Data.oracle.CConnectionOracle conn, Models.cTicket ticket, ref String errorMessage, ref Int32 errorCode)
        {


            errorMessage = "";
            errorCode = 0;

            try
            {
                ticket.LtaDate = ticket.DataOraEmissioneAnnullamentoTitolo;
                ticket.LogDate = ticket.DataOraEmissioneAnnullamentoTitolo;
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }
            return true;
        }


        /// <summary>
        /// Sets the ticket's access-opening time to the event time minus apri_prima minutes. For
        /// example, an event at 21:00:00 with apri_prima 30 opens at 20:30:00, and
        /// OraAperturaAccessi becomes "203000".
        /// </summary>
        private Boolean GetDatiAperturaAccessiLTA(Priradex.Data.oracle.CConnectionOracle conn, Models.cTicket ticket, Int64 idvend, ref String errorMessage, ref Int32 errorCode)
        {

            errorMessage = "";
            errorCode = 0;
            Int32 apri_prima = 0;

            var sr = new StringBuilder();
            // union all joins the rows of tornelli_default with the tornelli_calendario rows for
            // the sale's calendar entry, so several rows can come back.
            sr
                .Append("select")
                .Append(" apri_prima,")
                .Append(" chiudi_dopo")
                .Append(" from")
                .Append(" tornelli_default")
                .Append(" union all")
                .Append(" select")
                .Append(" apri_prima,")
                .Append(" chiudi_dopo")
                .Append(" from")
                .Append(" tornelli_calendario tc, vendite v")
                .Append(" where")
                .Append(" v.idvend = :idvend")
                .Append(" and")
                .Append(" v.idcalend = tc.idcalend");

            var v = sr.ToString();
            try
            {
                var x = new Priradex.Data.clsParameters(":idvend", idvend);

                var D = (Priradex.Data.oracle.CRecordSetOracle)conn.ExecuteQuery(v, x);
                // The loop keeps the apri_prima of whichever row the union returns last. With no
                // rows at all, apri_prima stays 0 and access opens at the event time.
                while (!D.EOF)
                {
                    apri_prima = Int32.Parse(D.Fields("apri_prima").Value.ToString());

                    D.MoveNext();
                }
                D.Close();

                // DataOraEvento must already be set. If it is null, .Value throws, and the method
                // returns false with the opening fields unchanged.
                ticket.DataOraAperturaAccessi = ticket.DataOraEvento.Value.AddMinutes(-apri_prima);
                // Two strings are taken from the same computed moment, so the date and the time
                // always agree, even when subtracting minutes crosses midnight into the previous
                // day.
                ticket.DataAperturaAccessi = ticket.DataOraAperturaAccessi.ToString("yyyyMMdd");
                ticket.OraAperturaAccessi = ticket.DataOraAperturaAccessi.ToString("HHmmss");
            }
            catch (Exception e)
            {
                errorMessage = e.Message;
                return false;
            }
            return true;
        }


    }
}
