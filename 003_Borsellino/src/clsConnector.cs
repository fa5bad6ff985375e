/*
 * Two helpers around IConnection: one opens a separate database connection from user, password and
 * TNS name and turns every failure into null with a log entry; the other makes sure three wallet
 * tables exist by looking each name up in USER_TABLES and running its CREATE TABLE only when no
 * row comes back. A failure on one table is logged and the loop moves on to the next.
 */
namespace Borsellino
{
    using System;
    using Priradex.Data;
    using Priradex.Data.oracle;

    /// <summary>
    /// Connections to other databases of the shop, and the wallet's own tables check.
    /// </summary>
    public class clsConnector
    {
        /// <summary>
        /// One logger for the class, named after it.
        /// </summary>
        private static readonly log4net.ILog log = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType);

        /// <summary>
        /// Opens user/password@TnsName; null when it cannot be opened.
        /// </summary>
        public static IConnection GetConnectionExternal(string User, string Password, string TnsName)
        {
            IConnection oConnection = null;
            try
            {
                oConnection = new CConnectionOracle();
                oConnection.ConnectionString = "user=" + User + ";password=" + Password + ";data source=" + TnsName + ";";
                // A false from Open and an exception both end in null, so callers need only a null
                // check.
                if (!oConnection.Open())
                {
                    oConnection = null;
                }
            }
            catch (Exception ex)
            {
                // The log entry names the user and TNS name but not the password.
                log.Error("clsConnector.GetConnectionExternal " + User + "@" + TnsName, ex);
                oConnection = null;
            }
            return oConnection;
        }

        /// <summary>
        /// Creates the wallet tables that later versions added (payment modes, expiry by card
        /// range, pre-loaded cards) on a card database made before them.
        /// </summary>
        public static void CheckTablesBorsellino(IConnection Connection)
        {
            // Each row pairs a table name with its CREATE TABLE statement; the name must be
            // uppercase to match USER_TABLES, which stores unquoted names in uppercase.
            string[,] aTables = {
                { "B_MODPAG", "create table B_MODPAG (IDMOD_PAG NUMBER NOT NULL PRIMARY KEY, DESCR VARCHAR2(50))" },
                { "B_SCADENZE_DOTAZIONE", "create table B_SCADENZE_DOTAZIONE (PREFISSO VARCHAR2(10), INIZIO_DOTAZIONE NUMBER, FINE_DOTAZIONE NUMBER, SCADENZA DATE, " +
                    "VEN_INIZIO DATE, VEN_FINE DATE, VEN_COSTO NUMBER, VEN_REPARTO VARCHAR2(2), RIC_INIZIO DATE, RIC_FINE DATE, RIC_COSTO NUMBER, RIC_REPARTO VARCHAR2(2), RIC_TIPOIVA VARCHAR2(1), TRA_INIZIO DATE, TRA_FINE DATE, TRA_COSTO NUMBER)" },
                { "B_TESSERE_PRECARICATE", "create table B_TESSERE_PRECARICATE (IDTESSERA VARCHAR2(20) NOT NULL, IDTIPO NUMBER NOT NULL, PIN VARCHAR2(20), VALORE NUMBER, SCADENZA DATE, COSTO_TESSERA NUMBER)" }
            };
            for (int i = 0; i < aTables.GetLength(0); i++)
            {
                try
                {
                    // The table name is bound as a parameter rather than concatenated into the
                    // query.
                    IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery("select TABLE_NAME from USER_TABLES where TABLE_NAME = :pTABLE_NAME", new clsParameters(":pTABLE_NAME", aTables[i, 0]));
                    bool lExists = !oRs.EOF;
                    oRs.Close();
                    if (!lExists)
                    {
                        // Tables that already exist are never altered, so one present with other
                        // columns stays as it is.
                        Connection.ExecuteNonQuery(aTables[i, 1], false);
                    }
                }
                catch (Exception ex)
                {
                    log.Error("clsConnector.CheckTablesBorsellino " + aTables[i, 0], ex);
                }
            }
        }
    }
}
