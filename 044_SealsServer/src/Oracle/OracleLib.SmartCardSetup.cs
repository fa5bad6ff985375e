/*
 * Reads and maintains the smart card setup tables of an Oracle database: card records with their
 * PIN and PUK, the system code row, socket addresses, clients and the links between clients and
 * tills. The read methods run fixed selects on connWtic and return either a DataTable or a
 * BindingSource of typed rows. When smart_cs, smart_socket or smart_client is empty, they add one
 * placeholder row so a bound editor has something to fill in. The update methods take the
 * connection and a commit flag from the caller, and validate the object first where they have
 * checks. A socket or client with id 0 becomes an insert, and so does the system code when
 * smart_cs is empty. Most methods report failure through a bool or null result plus the ref
 * errorMessage and errorCode, not through exceptions.
 */
using commonLib.Functions;
using System;
using System.Collections;
using System.Configuration;
using System.Configuration.Provider;
using System.Data;
using System.Data.SqlClient;
using System.IO;
using System.Linq;
using System.Security.Cryptography;
using System.Text;
using System.Windows.Forms;
using System.Globalization;
using SIAELib.SmartCardLibrary;
using System.Net;
using Priradex.Data;
using Priradex.Data.oracle;

namespace SealsServer.Oracle
{
    public partial class OracleLib
    {

        /// <summary>
        /// The default connection strings name each database by a net service alias. The
        /// OracleLib(bool) constructor replaces csCinema and csWtic with full TCP descriptors,
        /// while csTex keeps this value in both constructors.
        /// </summary>
        private string csCinema = "user id=cinema;password=PASSWORD_PLACEHOLDER;data source=CINEMA";
        // Questo è da cambiare in base all'azienda
        private string csWtic = "user id=wtic;password=PASSWORD_PLACEHOLDER;data source=WTIC";
        private string csTex  = "user id=tex;password=PASSWORD_PLACEHOLDER;data source=WTIC";

        
        // Questo è da cambiare in base all'azienda
        public CConnectionOracle      connCinema;
        /// <summary>
        /// The read methods, checkSmartCard, enableDisableSmartCard and dbInsertSmartCard all run
        /// on connWtic, so it must be open before any of them is called. The update methods instead
        /// take their connection as a parameter.
        /// </summary>
        public CConnectionOracle      connWtic;
        public string				  dbName   = "";

        /// <summary>
        /// Keeps the alias-based connection strings given on the fields.
        /// </summary>
        public OracleLib()
        {
        }
        /// <summary>
        /// Builds the cinema and wtic descriptors from two sets of appSettings host, port and
        /// service keys. The dataSource argument is never read, so true and false give the same
        /// strings. A missing key comes back from AppSettings as null, which String.Format writes
        /// as an empty string. The descriptor is therefore built anyway, and the problem only shows
        /// when the connection is opened.
        /// </summary>
        public OracleLib(bool dataSource)
        {
            csCinema = String.Format(@"User Id = cinema; Password = PASSWORD_PLACEHOLDER; Data Source = (DESCRIPTION = (ADDRESS_LIST = (ADDRESS = (PROTOCOL = TCP)(HOST = {0})(PORT = {1})))(CONNECT_DATA = (SERVER = DEDICATED)(SERVICE_NAME = {2})))", System.Configuration.ConfigurationManager.AppSettings["priradexHost"],
                                                                                                                                                                                                  System.Configuration.ConfigurationManager.AppSettings["priradexPort"],
                                                                                                                                                                                                  System.Configuration.ConfigurationManager.AppSettings["priradexService"]);

            csWtic   = String.Format(@"User Id = wtic; Password = PASSWORD_PLACEHOLDER; Data Source = (DESCRIPTION = (ADDRESS_LIST = (ADDRESS = (PROTOCOL = TCP)(HOST = {0})(PORT = {1})))(CONNECT_DATA = (SERVER = DEDICATED)(SERVICE_NAME = {2})))", System.Configuration.ConfigurationManager.AppSettings["fiscalHost"],
                                                                                                                                                                                                  System.Configuration.ConfigurationManager.AppSettings["fiscalPort"],
                                                                                                                                                                                                  System.Configuration.ConfigurationManager.AppSettings["fiscalService"]);
        }

        // Apertura della connessione di Cinema
        public bool openConnectionCinema()
        {
            // An exception from creating or opening the connection is appended to the log file and
            // swallowed here. The state check after the catch then turns a failed open into a
            // thrown exception, so the method returns true or throws and never returns false.
            try
            {
                connCinema                   = new CConnectionOracle();
                connCinema.ConnectionString  = csCinema;
                connCinema.Open();
            }
            catch (Exception ex)
            {
                // Log di debug 
                string Filename  = Directory.GetCurrentDirectory() + "\\fiscal-server-LOG.txt";
                // StreamWriter with append set to true adds to fiscal-server-LOG.txt in the
                // current working directory, creating the file if it is absent. Only the exception
                // message is written, with no timestamp or stack trace.
                using (StreamWriter writer = new StreamWriter(Filename, true))
                {
                    string ErMsg = ex.Message;
                    writer.WriteLine(ErMsg);
                }
            }

            // Both paths reach this check, because the catch above does not leave the method: an
            // open connection returns true and any other state throws.
            if (!connCinema.State.Equals(ConnectionState.Open))
            {
                throw new Exception("openConnection: Errore apertura database cinema");
            }

            return true;
        }

        // Metodo che estrae i dati della smart card
        public DataTable getDataGridData()
        {
            DataTable dt = new DataTable();
            StringBuilder sb = new StringBuilder();

            // The join of smart_card with smart_code on idcard is an inner join, so a card without
            // a smart_code row is not listed. decode maps enabled 0 to 'NO' and every other value,
            // null included, to 'SI'. Oracle gives out rownum as it fetches rows, before the order
            // by is applied, so numRiga numbers the rows but need not follow idcard order.
            sb.Append(" select").
               Append(" rownum as numRiga,").
               Append(" sc.idcard,").
               Append(" sc.codice_sistema,").
               Append(" sc.nome_firmatario,").
               Append(" sc.cognome_firmatario,").
               Append(" sc.cf_firmatario,").
               Append(" sc.locazione,").
               Append(" sc.email_titolare,").
               Append(" sc.email_siae,").
               Append(" sc.titolare,").
               Append(" sc.cf_titolare,").
               Append(" sc.ri_titolare,").
               Append(" sc.nazione,").
               Append(" sc.nr_proto,").
               Append(" sc.data_approvazione,").
               Append(" sc.rappr_legale,").
               Append(" sc.version,").
               Append(" sc.sn_card,").
               Append(" decode(sc.enabled, 0, 'NO', 'SI') as enabled,").
               Append(" sm.pin,").
               Append(" sm.puk").
               Append(" from smart_card sc, smart_code sm").
               Append(" where").
               Append(" sc.idcard = sm.idcard").
               Append(" order by sc.idcard asc");

            string SqlStr = sb.ToString();

            try
            {
                // Copy gives a DataTable that does not depend on the recordset, so the recordset
                // can be closed before the table is returned. Any exception returns null instead
                // of an empty table, so callers must check for null.
                CRecordSetOracle rs = (CRecordSetOracle) connWtic.ExecuteQuery(SqlStr);

                dt = rs.Copy();
                rs.Close();

                return dt;
            }
            catch (Exception)
            {
                return null;
            }
        }

        // Get Smart CS
        public BindingSource getDataFromSmartCS()
        {
            // Setting DataSource to the type first gives the BindingSource the cSmartCS item type.
            // A bound grid then knows its columns even before any item is added.
            BindingSource dataSource = new BindingSource();

            dataSource.DataSource = typeof(cSmartCS);

            StringBuilder sb = new StringBuilder();

            // The alias CodiceSistema gives the column the same name as the cSmartCS property that
            // updateCodiceSistema reads; the other columns keep their table names.
            sb.Append(" select").
               Append(" codice_sistema as CodiceSistema,").
               Append(" enabled,").
               Append(" activated,").
               Append(" descr").
               Append(" from smart_cs")
               ;

            string SqlStr = sb.ToString();

            try
            {
                CRecordSetOracle rs = (CRecordSetOracle) connWtic.ExecuteQuery(SqlStr);
                // With smart_cs empty, one placeholder with the eight-character code XXXXXXXX is
                // returned. That code passes the length check in updateCodiceSistema, and since
                // the table is still empty the save ends in an insert.
                if (rs.RecordCount == 0)
                {
                    rs.Close();
                    dataSource.Add(new cSmartCS("XXXXXXXX", 1, DateTime.Now, "SMART CS"));
                    return dataSource;
                }

                var cSmartCS = new cSmartCS();

                // ConvertDataRowToListObject is handed a new cSmartCS together with the recordset,
                // and its result is cast back to cSmartCS. A cast failure lands in the catch and
                // returns null.
                var all = DatabaseHelper.ConvertDataRowToListObject(cSmartCS, rs).Cast<cSmartCS>().ToList();
                foreach (var listSmartCS in all)
                {
                    dataSource.Add(listSmartCS);
                }

                rs.Close();
                return dataSource;
            }
            catch (Exception)
            {
                return null;
            }
        }

        // Get Smart Soket
        public BindingSource getDataFromSmartSocket()
        {
            BindingSource dataSource = new BindingSource();

            dataSource.DataSource = typeof(cSmartSocket);

            StringBuilder sb = new StringBuilder();

            sb.Append(" select").
               Append(" idsocket,").
               Append(" ip,").
               Append(" port,").
               Append(" descr").
               Append(" from smart_socket")
               ;

            string SqlStr = sb.ToString();
            
            try
            {
                CRecordSetOracle rs = (CRecordSetOracle)connWtic.ExecuteQuery(SqlStr);
                if (rs.RecordCount == 0)
                {
                    rs.Close();
                    dataSource.Add(new cSmartSocket(0, "0.0.0.0", 0, "SMART SOCKET"));
                    return dataSource;
                }

                // The local variable named like the class shadows the type name inside this block.
                // It serves only as the object passed to ConvertDataRowToListObject.
                var cSmartSocket = new cSmartSocket();

                var all = DatabaseHelper.ConvertDataRowToListObject(cSmartSocket, rs).Cast<cSmartSocket>().ToList();
                foreach (var listSmartCS in all)
                {
                    dataSource.Add(listSmartCS);
                }

                rs.Close();
            }
            catch (Exception)
            {
                return null;
            }

            return dataSource;
        }

        // Get SMart Client
        public BindingSource getDataFromSmartClient()
        {
            BindingSource dataSource = new BindingSource();

            dataSource.DataSource = typeof(cSmartClient);

            StringBuilder sb = new StringBuilder();

            // client_id is aliased to ClientId so the column carries the same name as the
            // cSmartClient property that updateSmartClient validates.
            sb.Append(" select").
               Append(" idclient,").
               Append(" client_id as ClientId,").
               Append(" pwd,").
               Append(" descr,").
               Append(" enabled").
               Append(" from smart_client")
               ;

            string SqlStr = sb.ToString();

            try
            {
                CRecordSetOracle rs = (CRecordSetOracle)connWtic.ExecuteQuery(SqlStr);
                if (rs.RecordCount == 0)
                {
                    rs.Close();
                    // The placeholder has Idclient 0. When it is saved, updateSmartClient sends it
                    // to saveSmartClient, and the real id comes from seq_smart_client.
                    dataSource.Add(new cSmartClient(0, "000", "XXX", "SMART CLIENT", 0));
                    return dataSource;
                }

                var cSmartClient = new cSmartClient();

                var all = DatabaseHelper.ConvertDataRowToListObject(cSmartClient, rs).Cast<cSmartClient>().ToList();
                foreach (var listSmartClient in all)
                {
                    dataSource.Add(listSmartClient);
                }

                rs.Close();
            }
            catch (Exception)
            {
                return null;
            }

            return dataSource;
        }

        // Get SMart Client Casse
        public BindingSource getDataFromSmartClientCasse()
        {
            BindingSource dataSource = new BindingSource();

            dataSource.DataSource = typeof(cSmartClientCasse);

            StringBuilder sb = new StringBuilder();

            // The tables carry the cinema schema prefix although the query runs on connWtic, so
            // the wtic login needs read access to them. The inner joins list only tills that have
            // a client link, sorted by idcassa.
            sb.Append(" select").
               Append(" c.idcassa,").
               Append(" sc.idclient,").
               Append(" sc.descr as Client,").
               Append(" sc.client_id as clientId,").
               Append(" c.descr as cassa,").
               Append(" sc.enabled").
               Append(" from cinema.smart_client_casse scc, cinema.casse c, cinema.smart_client sc").
               Append(" where scc.idcassa = c.idcassa and scc.idclient = sc.idclient").
               Append(" order by c.idcassa")
               ;

            string SqlStr = sb.ToString();

            try
            {
                // There is no placeholder here: an empty link table gives an empty BindingSource
                // typed to cSmartClientCasse.
                CRecordSetOracle rs = (CRecordSetOracle)connWtic.ExecuteQuery(SqlStr);

                var cSmartClientCasse = new cSmartClientCasse();

                var all = DatabaseHelper.ConvertDataRowToListObject(cSmartClientCasse, rs).Cast<cSmartClientCasse>().ToList();
                foreach (var listSmartClientCasse in all)
                {
                    dataSource.Add(listSmartClientCasse);
                }

                rs.Close();
            }
            catch (Exception)
            {
                // Callers must tell null, which means an error, apart from an empty BindingSource,
                // which means no links are stored.
                return null;
            }

            return dataSource;
        }

        // Metodo che inserisce/update il codice sistema
        public bool updateCodiceSistema(CConnectionOracle conn, cSmartCS smartCS, bool commit, ref string errorMessage, ref int errorCode)
        {
            // The code must be exactly eight characters long. A null CodiceSistema throws here,
            // outside the try, instead of setting errorMessage.
            if (smartCS.CodiceSistema.Length != 8)
            {
                errorMessage = "Lunghezza Codice Sistema errata!";
                return false;
            }

            // Only 0 and 1 pass this check. Activated is not checked here and is not changed by
            // the update below.
            if (smartCS.Enabled != 0 && smartCS.Enabled != 1)
            {
                errorMessage = "Il parametro enabled puo' assumere solo i valori 0 o 1!";
                return false;
            }


            try
            {
                StringBuilder sb = new StringBuilder();

                // The update changes enabled and descr of the row whose code matches exactly.
                // saveCodiceSistema stores the code in upper case, so later updates must pass the
                // code in upper case to match that row.
                sb.Append("update smart_cs").
                   Append(" set").
                   Append(" enabled = :enabled,").
                   Append(" descr = :descr").
                   Append(" where").
                   Append(" codice_sistema = :codice_sistema");

                string SqlStr = sb.ToString();

                // clsParameters receives its first parameter through the constructor and each
                // further one through Add or a collection initializer. Each name must match a
                // placeholder in the statement text.
                clsParameters prms = new clsParameters(":codice_sistema" , smartCS.CodiceSistema);
                prms.Add(new clsParameter(":enabled"       , smartCS.Enabled       ));
                prms.Add(new clsParameter(":descr"         , smartCS.Descr         ));

                // commit is passed on to the connection, so with false the change waits for the
                // caller to commit.
                int nUpdRecord = conn.ExecuteNonQuery(SqlStr, prms, commit);

                if (nUpdRecord > 0)
                    return true;

                // Non ci sono record da aggiornare... Controlliamo se la tabella sia vuota!
                int nRecord = 0;
                
                // If the count succeeds and smart_cs already holds rows, a different code is
                // stored and the call fails with RECORD NON TROVATO. If the table is empty, or the
                // count itself fails, the method goes on to the insert. Example: an empty table
                // and code ABCD1234 give 0 updated rows and nRecord 0, so the row is inserted.
                if (recordCount(conn, ref nRecord, "SMART_CS", ref errorMessage, ref errorCode) && nRecord  > 0)
                {
                    errorMessage = "RECORD NON TROVATO";
                    return false;
                }

                // mal che vada... facciamo un insert!
                return saveCodiceSistema(conn, smartCS, commit, ref errorMessage, ref errorCode);
            }
            catch (Exception)
            {
                // An exception from the update or the count returns false without setting
                // errorMessage. saveCodiceSistema, by contrast, copies the exception message.
                return false;
            }
        }

        // Metodo che effettua il salvataggio del codice Sistema
        private bool saveCodiceSistema(CConnectionOracle conn, cSmartCS smartCS, bool commit, ref string errorMessage, ref int errorCode)
        {
            try
            {
                StringBuilder sb = new StringBuilder();

                sb.Append("insert into smart_cs").
                   Append(" (CODICE_SISTEMA, ENABLED, ACTIVATED, DESCR)").
                   Append(" values").
                   Append(" (").
                     Append(" :codice_sistema,").
                     Append(" :enabled,").
                     Append(" :activated,").
                     Append(" :descr").
                   Append(" )");

                string SqlInsert = sb.ToString();

                // The code is upper-cased only on this path, and Activated is stored exactly as
                // the object carries it.
                clsParameters prms = new clsParameters(":codice_sistema", smartCS.CodiceSistema.ToUpper())
                                       {
                                           new clsParameter(":enabled"  , smartCS.Enabled),
                                           new clsParameter(":activated", smartCS.Activated),
                                           new clsParameter(":descr"    , smartCS.Descr)
                                       };

                int nRowIns = conn.ExecuteNonQuery(SqlInsert, prms, commit);

                // Zero inserted rows falls through to the final false, with errorMessage left as
                // the caller passed it.
                if (nRowIns > 0)
                    return true;
            }
            catch (Exception exc)
            {
                errorMessage = exc.Message;
                return false;
            }

            return false;
        }
        // Metodo che effettua il salvataggio/update della smartSocket
        public bool updateSmartSocket(CConnectionOracle conn, cSmartSocket smartSocket, bool commit, ref string errorMessage, ref int errorCode)
        {
            // Controllo validità indirizzo IP 
            IPAddress ip;
            // IPAddress.TryParse accepts both IPv4 and IPv6 text and returns false for null. The
            // value stored later is the original string, not the parsed address.
            string IpTest = smartSocket.Ip;
            var IP = IPAddress.TryParse(IpTest, out ip);
            if (IP == false)
            {
                errorMessage = "Ip Address non valido!";
                return false;
            }
            // Ports up to and including 2000 are refused: 2000 fails and 2001 passes. No upper
            // bound is checked.
            if (smartSocket.Port <= 2000)
            {
                errorMessage = "Numero porta non valida! Deve essere superiore a 2000.";
                return false;
            }


            // Idsocket 0 marks a new socket. The insert draws its id from seq_smart_socket, and
            // the object's Idsocket is not updated with the new value.
            if (smartSocket.Idsocket== 0)
                return saveSmartSocket(conn, smartSocket, commit, ref errorMessage, ref errorCode);

            try
            {
                StringBuilder sb = new StringBuilder();

                sb.Append("update smart_socket").
                   Append(" set").
                   Append(" ip = :ip,").
                   Append(" port = :port,").
                   Append(" descr = :descr").
                   Append(" where").
                   Append(" idsocket = :idsocket");

                string SqlStr = sb.ToString();

                clsParameters prms =
                    new clsParameters(":idsocket", smartSocket.Idsocket)
                        {
                            new clsParameter(":ip"   , smartSocket.Ip),
                            new clsParameter(":port" , smartSocket.Port),
                            new clsParameter(":descr", smartSocket.Descr)
                        };

                // An Idsocket that matches no row updates nothing and returns false, with
                // errorMessage left as the caller passed it.
                int nUpdRecord = conn.ExecuteNonQuery(SqlStr, prms, commit);

                if (nUpdRecord > 0)
                    return true;
                
            }
            catch (Exception exc)
            {
                errorMessage = exc.Message;
                return false;
            }

            return false;
        }

        // Metodo che effettua il salvataggio della smartSocket
        private bool saveSmartSocket(CConnectionOracle conn, cSmartSocket smartSocket, bool commit, ref string errorMessage, ref int errorCode)
        {
            try
            {
                StringBuilder sb = new StringBuilder();

                // IDSOCKET comes from seq_smart_socket.nextval, so the object's Idsocket plays no
                // part in the insert.
                sb.Append("insert into smart_socket").
                   Append(" (IDSOCKET, IP, PORT, DESCR)").
                   Append(" values").
                   Append(" (").
                     Append(" seq_smart_socket.nextval,").
                     Append(" :ip,").
                     Append(" :port,").
                     Append(" :descr").
                   Append(" )");

                string SqlInsert = sb.ToString();

                clsParameters prms = new clsParameters(":ip",   smartSocket.Ip)
                                       {
                                           new clsParameter(":port", smartSocket.Port),
                                           new clsParameter(":descr", smartSocket.Descr)
                                       };

                int nRowIns = conn.ExecuteNonQuery(SqlInsert, prms, commit);

                if (nRowIns > 0)
                    return true;
            }
            catch (Exception exc)
            {
                errorMessage = exc.Message;
                return false;
            }

            return false;
        }

        // Metodo che effettua il update della smartClient
        public bool updateSmartClient(CConnectionOracle conn, cSmartClient smartClient, bool commit, ref string errorMessage, ref int errorCode)
        {
            // The checks run in this order and stop at the first failure. A null ClientId or Pwd
            // throws from Length instead of returning a message.
            if (smartClient.Enabled != 0 && smartClient.Enabled != 1)
            {
                errorMessage = "Il parametro enabled puo' assumere solo i valori 0 o 1!";
                return false;
            }
            // Lengths count characters: ClientId must be exactly 3 and Pwd exactly 8, so a
            // seven-character password is refused.
            if (smartClient.ClientId.Length != 3)
            {
                errorMessage = "Il parametro Client ID deve essere di lunghezza pari a 3!";
                return false;
            }
            if (smartClient.Pwd.Length != 8)
            {
                errorMessage = "Il parametro password deve essere di lunghezza pari a 8!";
                return false;
            }

            // Idclient 0 marks a new client. Any other id is treated as an existing row to update.
            if (smartClient.Idclient == 0)
                return saveSmartClient(conn, smartClient, commit, ref errorMessage, ref errorCode);



            try
            {
                StringBuilder sb = new StringBuilder();

                sb.Append("update smart_client").
                   Append(" set").
                   Append(" client_id = :client_id,").
                   Append(" pwd = :pwd,").
                   Append(" descr = :descr,").
                   Append(" enabled = :enabled").
                   Append(" where").
                   Append(" idclient = :idclient");

                string SqlStr = sb.ToString();

                // Idclient alone selects the row, so this update may also change client_id; the
                // three-character code is not the key.
                clsParameters prms = new clsParameters(":idclient" , smartClient.Idclient)
                                       {
                                           new clsParameter(":client_id", smartClient.ClientId),
                                           new clsParameter(":pwd"      , smartClient.Pwd),
                                           new clsParameter(":descr"    , smartClient.Descr),
                                           new clsParameter(":enabled"  , smartClient.Enabled)
                                       };

                // Unlike the socket methods, neither a zero row count nor an exception sets
                // errorMessage here. The caller gets false with whatever message it passed in, and
                // saveSmartClient behaves the same way.
                int nUpdRecord = conn.ExecuteNonQuery(SqlStr, prms, commit);

                if (nUpdRecord > 0)
                    return true;
            }
            catch (Exception)
            {
                return false;
            }

            return false;
        }
        // Metodo che effettua il salvataggio della smartClient
        private bool saveSmartClient(CConnectionOracle conn, cSmartClient smartClient, bool commit, ref string errorMessage, ref int errorCode)
        {
            try
            {
                StringBuilder sb = new StringBuilder();

                // IDCLIENT comes from seq_smart_client.nextval, and the other four columns are
                // bound from the object that updateSmartClient has already validated.
                sb.Append("insert into smart_client").
                   Append(" (IDCLIENT, CLIENT_ID, PWD, DESCR, ENABLED)").
                   Append(" values").
                   Append(" (").
                     Append(" seq_smart_client.nextval,").
                     Append(" :client_id,").
                     Append(" :pwd,").
                     Append(" :descr,").
                     Append(" :enabled").
                   Append(" )");

                string SqlInsert = sb.ToString();

                clsParameters prms = new clsParameters(":client_id", smartClient.ClientId)
                                       {
                                           new clsParameter(":pwd"      , smartClient.Pwd),
                                           new clsParameter(":descr"    , smartClient.Descr),
                                           new clsParameter(":enabled"  , smartClient.Enabled)
                                       };

                int nRowIns = conn.ExecuteNonQuery(SqlInsert, prms, commit);

                if (nRowIns > 0)
                    return true;
            }
            catch (Exception)
            {
                return false;
            }

            return false;
        }

        // Metodo che effettua il update della smartClientCasse
        public bool updateSmartClientCasse(CConnectionOracle conn, System.Collections.Generic.List<cSmartClientCasse> listSmartClientCasse, bool commit, ref string errorMessage, ref int errorCode)
        {
            // With commit true the delete and the inserts run in one transaction, committed at
            // the end or rolled back on the first failure.
            if (commit)
                conn.BeginTransaction();

            try
            {
                // The whole link table is cleared and rebuilt from the list, so the list must hold
                // every link that should remain. An empty list leaves the table empty and returns
                // true.
                StringBuilder sb = new StringBuilder();

                sb.Append("delete from CINEMA.smart_client_casse");

                string SqlStr = sb.ToString();

                // The delete and each insert pass commit as false, so only EndTransaction commits
                // them. With commit false, the caller owns both the transaction and the final
                // commit.
                int nUpdRecord = conn.ExecuteNonQuery(SqlStr, false);
            }
            catch (Exception)
            {
                if (commit)
                    conn.RollBack();
                return false;
            }


            try
            {
                foreach (var smartClientCasse in listSmartClientCasse)
                {
                    StringBuilder sb = new StringBuilder();

                    sb.Append("insert into CINEMA.smart_client_casse").
                        Append(" (idcassa, idclient)").
                       Append(" values").
                       Append(" (").
                         Append(" :idcassa,").
                         Append(" :idclient").
                        Append(" )");

                    string SqlInsert = sb.ToString();

                    clsParameters prms = new clsParameters(":idcassa" , smartClientCasse.Idcassa)
                                           {
                                               new clsParameter(":idclient", smartClientCasse.Idclient)
                                           };

                    // The first failing insert jumps to the catch, so later pairs are not tried.
                    // The rows already written are rolled back only when commit is true; otherwise
                    // they are left for the caller to handle.
                    int nRowIns = conn.ExecuteNonQuery(SqlInsert, prms, false);
                }

                if (commit)
                    conn.EndTransaction();
                return true;
            }
            catch (Exception)
            {
                if (commit)
                    conn.RollBack();
                return false;
            }
        }

        // Metodo che effettua l'update del PIN
        public bool updatePin(CConnectionOracle conn, string serialNumber, string PIN, bool commit, ref string errorMessage, ref int errorCode)
        {
            try
            {
                StringBuilder sb = new StringBuilder();

                // The card is found by serial number through a subquery. If no card has that
                // serial, the subquery yields null, no smart_code row matches and the method
                // returns false. If several cards share the serial, Oracle raises an error for the
                // single-row subquery and its message is returned.
                sb.Append("update smart_code").
                   Append(" set").
                   Append(" pin = :pin").
                   Append(" where").
                   Append(" idcard = (select idcard from smart_card where sn_card = :sn_card)");

                string SqlStr = sb.ToString();

                clsParameters prms = new clsParameters(":pin"    , PIN)
                                       {
                                           new clsParameter(":sn_card", serialNumber)
                                       };

                int nUpdRecord = conn.ExecuteNonQuery(SqlStr, prms, commit);

                if (nUpdRecord > 0)
                    return true;
                
            }
            catch (Exception exc)
            {
                errorMessage = exc.Message;
                return false;
            }

            return false;
        }

        // Metodo che effettua l'update di smart_cs
        private bool _updateCS(CConnectionOracle conn, bool commit, ref string errorMessage, ref int errorCode)
        {
            try
            {
                StringBuilder sb = new StringBuilder();

                sb.Append("update smart_cs").
                   Append(" set").
                   Append("  = :,").
                   Append("  = :,").
                   Append("  = :,").
                   Append("  = :,").
                   Append("  = :")
                   ;

                string SqlStr = sb.ToString();

                clsParameters prms = new clsParameters(":" ,1)
                                 {
                                     new clsParameter(":" ,1)
                                 };

                int nUpdRecord = conn.ExecuteNonQuery(SqlStr, prms, commit);

                if (nUpdRecord > 0)
                    return true;
                
            }
            catch (Exception)
            {
                return false;
            }

            return false;
        }

        // Metodo che effettua l'inserimento in smart_cs
        private bool _saveCS(CConnectionOracle conn, bool commit, ref string errorMessage, ref int errorCode)
        {
            try
            {
                StringBuilder sb = new StringBuilder();

                sb.Append("insert into smart_cs").
                   Append(" ()").
                   Append(" values").
                   Append(" (").
                     Append(" :,").
                     Append(" :,").
                     Append(" :,").
                     Append(" :").
                   Append(" )");

                string SqlStr = sb.ToString();

                clsParameters prms = new clsParameters(":", 1 
                                       )
                                 {
                                     new clsParameter(":" , 1 )
                                 };

                int nRowIns = conn.ExecuteNonQuery(SqlStr, prms, commit);

                if (nRowIns > 0)
                    return true;
                
            }
            catch (Exception)
            {
                return false;
            }

            return false;
        }

        // Metodo che restituisce il numero di recordset di una data tabella
        private bool recordCount(CConnectionOracle conn, ref int nRecord, string tableName, ref string errorMessage, ref int errorCode)
        {
            // nRecord is reset first, so on failure the caller sees 0 together with false. In
            // updateCodiceSistema that combination leads on to the insert.
            nRecord = 0;
            try
            {
                StringBuilder sb = new StringBuilder();

                // tableName is appended to the text rather than bound, because Oracle cannot bind
                // a table name. The only caller shown passes SMART_CS.
                sb.Append("select").
                   Append(" count(*) as nRecord").
                   Append(" from " + tableName);

                string SqlSelect = sb.ToString();

                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(SqlSelect);

                // count(*) always returns exactly one row, so the loop runs once and parses the
                // count from its string form.
                while (!rs.EOF)
                {
                    nRecord = Int32.Parse(rs.Fields("nRecord").Value.ToString());

                    rs.MoveNext();
                }
                rs.Close();
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        // Metodo che restituisce il codice Sistema
        public bool getCodiceSistema(ref string codice_sistema, ref string errorMessage, ref int errorCode)
        {
            try
            {
                StringBuilder sb = new StringBuilder();

                sb.Append("select").
                   Append(" codice_sistema").
                   Append(" from smart_cs");

                string SqlSelect = sb.ToString();

                // With several rows, the last one read wins. With none, codice_sistema keeps the
                // value the caller passed, and the method still returns true.
                CRecordSetOracle rs = (CRecordSetOracle)connWtic.ExecuteQuery(SqlSelect);

                while (!rs.EOF)
                {
                    codice_sistema = rs.Fields("codice_sistema").Value.ToString();

                    rs.MoveNext();
                }
                rs.Close();

                return true;
            }
            catch (Exception exc)
            {
                errorMessage = exc.Message;
                errorCode = -1;
                return false;
            }
        }

        // Metodo che verificca la presenza della serial_number nel sistema
        public bool checkSmartCard(string codice_sistema, string serial_number, ref int idCard, ref string errorMessage, ref int errorCode)
        {
            try
            {
                StringBuilder sb = new StringBuilder();

                sb.Append("select").
                   Append(" idcard").
                   Append(" from smart_card").
                   Append(" where").
                   Append(" codice_sistema = :codice_sistema").
                   Append(" and").
                   Append(" sn_card = :serial_number");

                string SqlStr = sb.ToString();

                clsParameters prms = new clsParameters(":codice_sistema", codice_sistema)
                                       {
                                           new clsParameter(":serial_number", serial_number)
                                       };

                // idCard is written only when a row matches, and the method returns true whether
                // or not the card exists. Callers must start idCard at 0 and test it afterwards,
                // as dbInsertSmartCard does.
                CRecordSetOracle rs = (CRecordSetOracle)connWtic.ExecuteQuery(SqlStr, prms);

                while (!rs.EOF)
                {
                    idCard = Int32.Parse(rs.Fields("idcard").Value.ToString());

                    rs.MoveNext();
                }
                rs.Close();

                return true;
            }
            catch (Exception exc)
            {
                errorMessage = exc.Message;
                errorCode = -1;
                return false;
            }
        }


        // Disabilita/Abilita smart card
        public bool enableDisableSmartCard(int idCard, bool commit, ref string errorMessage, ref int errorCode)
        {
            try
            {
                StringBuilder sb = new StringBuilder();

                // Toggles the flag in one statement: 0 becomes 1, and any other value, including 1
                // and null, becomes 0. An unknown idCard updates nothing and returns false with
                // errorMessage unchanged.
                sb.Append("update smart_card").
                   Append(" set").
                   Append(" enabled = (case when enabled = 0 then 1 else 0 end)").
                   Append(" where").
                   Append(" idcard = :idcard");

                string SqlStr = sb.ToString();

                clsParameters prms = new clsParameters(":idcard", idCard);

                int nUpdRecord = connWtic.ExecuteNonQuery(SqlStr, prms, commit);

                if (nUpdRecord > 0)
                    return true;
            }
            catch (Exception exc)
            {
                errorMessage = exc.Message;
                return false;
            }

            return false;
        }
        
        // Metodo che inierisce la smartCard nel sistema
        public bool dbInsertSmartCard(Hashtable smartCardRecords, string serial_number, string zPin, string zPuk, ref int idcard, ref string errorMessage, ref int errorCode)
        {
            // Prima di effettuare l'inserimento della carta verifico se questa non sia già stata inserita
            checkSmartCard(smartCardRecords[1].ToString(), serial_number, ref idcard, ref errorMessage, ref errorCode);
            // The approval date must be day, month and four-digit year separated by slashes,
            // parsed under the it-IT culture. Any other layout throws inside the try below and
            // returns error 179.
            string dateFormat = "dd/MM/yyyy";
            CultureInfo provider = new CultureInfo("it-IT");
            // Relies on idcard as checkSmartCard left it: a positive value means the system code
            // and serial pair already exists, which gives error 189. The result of checkSmartCard
            // is ignored, so if the lookup fails, its errorMessage is set but the insert still
            // goes ahead.
            if (idcard > 0)
            {
                errorMessage = "Carta gia' presente nel sistema";
                errorCode = 189;
                return false;
            }


            try
            {
                StringBuilder sb = new StringBuilder();

                // smartCardRecords is read by integer keys 1 to 15, in the order of the column
                // list. Key 1 is the system code, which is also used in the duplicate check above.
                // New cards are always stored with enabled 0.
                sb.Append("insert into smart_card").
                   Append(" (IDCARD, CODICE_SISTEMA, NOME_FIRMATARIO, COGNOME_FIRMATARIO, CF_FIRMATARIO, LOCAZIONE, EMAIL_TITOLARE, EMAIL_SIAE, TITOLARE, CF_TITOLARE, RI_TITOLARE, NAZIONE, NR_PROTO, DATA_APPROVAZIONE, RAPPR_LEGALE, VERSION, SN_CARD, ENABLED)").
                   Append(" values").
                   Append(" (").
                     Append(" seq_smart_card.nextval,").
                     Append(" :codice_sistema,").
                     Append(" :nome_firmatario,").
                     Append(" :cognome_firmatario,").
                     Append(" :cf_firmatario,").
                     Append(" :locazione,").
                     Append(" :email_titolare,").
                     Append(" :email_siae,").
                     Append(" :titolare,").
                     Append(" :cf_titolare,").
                     Append(" :ri_titolare,").
                     Append(" :nazione,").
                     Append(" :nr_proto,").
                     Append(" :data_approvazione,").
                     Append(" :rappr_legale,").
                     Append(" :version,").
                     Append(" :sn_card,").
                     Append(" :enabled").
                   Append(" )");

                string SqlInsert = sb.ToString();

                // An empty string under key 15 is stored as a database null for version instead of
                // an empty string.
                clsParameters prms =
                    new clsParameters(":codice_sistema", smartCardRecords[1]) {
                                                                                  new clsParameter(":nome_firmatario", smartCardRecords[2]),
                                                                                  new clsParameter(":cognome_firmatario", smartCardRecords[3]),
                                                                                  new clsParameter(":cf_firmatario", smartCardRecords[4]),
                                                                                  new clsParameter(":locazione", smartCardRecords[5]),
                                                                                  new clsParameter(":email_titolare", smartCardRecords[6]),
                                                                                  new clsParameter(":email_siae", smartCardRecords[7]),
                                                                                  new clsParameter(":titolare", smartCardRecords[8]),
                                                                                  new clsParameter(":cf_titolare", smartCardRecords[9]),
                                                                                  new clsParameter(":ri_titolare", smartCardRecords[10]),
                                                                                  new clsParameter(":nazione", smartCardRecords[11]),
                                                                                  new clsParameter(":nr_proto", smartCardRecords[12]),
                                                                                  new clsParameter(":data_approvazione", DateTime.ParseExact(smartCardRecords[13].ToString(), dateFormat, provider)),
                                                                                  new clsParameter(":rappr_legale", smartCardRecords[14]),
                                                                                  new clsParameter(":version", !string.IsNullOrEmpty(smartCardRecords[15].ToString()) ? smartCardRecords[15] : DBNull.Value),
                                                                                  new clsParameter(":sn_card", serial_number),
                                                                                  new clsParameter(":enabled", 0)
                                                                              };

                // RITORNA LA CHIAVE PRIMARIA (IDCARD) DEL RECORD APPENA INSERITO IN case :commit = true
                idcard = (int)connWtic.ExecuteNonQuery(SqlInsert, "IDCARD", prms, true);

                // A key of zero or less counts as failure and returns false without setting
                // errorMessage.
                if (idcard <= 0)
                    return false;
            }
            catch (Exception exc)
            {
                errorMessage = exc.Message;
                errorCode    = 179;
                return false;
            }


            // INSERIMENTO DEI CODICI PIN E PUK
            try
            {
                // PIN and PUK go in as a separate statement with its own commit, after the
                // smart_card row is already committed. If this insert fails, the method returns
                // error 179 but the card row stays. A second call with the same serial then stops
                // at the duplicate check with error 189.
                StringBuilder sb = new StringBuilder();

                sb.Append("insert into smart_code").
                   Append(" (IDCARD, PIN, PUK)").
                   Append(" values").
                   Append(" (").
                     Append(" :idcard,").
                     Append(" :pin,").
                     Append(" :puk").
                   Append(" )");

                string SqlInsert = sb.ToString();

                // :idcard is the key returned by the first insert, which ties this smart_code row
                // to the new card.
                clsParameters prms = new clsParameters(":idcard", idcard) {
                                                                              new clsParameter(":pin", zPin),
                                                                              new clsParameter(":puk", zPuk)
                                                                          };

                int nRowInsPIN = connWtic.ExecuteNonQuery(SqlInsert, prms, true);

                if (nRowInsPIN > 0)
                    return true;
            }
            catch (Exception exc)
            {
                errorMessage = exc.Message;
                errorCode = 179;
                return false;
            }

            return false;
        }

        private bool sgetLastUpdate(CConnectionOracle conn)
        {
            try
            {
                StringBuilder sb = new StringBuilder();

                sb.Append("select").
                   Append(" last_update").
                   Append(" from version_update");

                string SqlSelect = sb.ToString();

                CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(SqlSelect);

                while (!rs.EOF)
                {
                    rs.MoveNext();
                }
                rs.Close();
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Sets last_update to the database server's sysdate on every row of version_update, since
        /// the statement has no where clause. It returns false when the table has no rows or the
        /// statement throws.
        /// </summary>
        private bool ssetLastUpdate(CConnectionOracle conn, bool commit)
        {
            try
            {
                StringBuilder sb = new StringBuilder();

                sb.Append("update version_update").
                   Append(" set").
                   Append(" last_update = sysdate");

                string SqlStr = sb.ToString();

                int nUpdRecord = conn.ExecuteNonQuery(SqlStr, commit);

                if (nUpdRecord > 0)
                    return true;
            }
            catch (Exception)
            {
                return false;
            }

            return false;
        }
        

    }
}
