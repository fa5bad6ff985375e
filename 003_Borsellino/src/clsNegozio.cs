/*
 * Maps one row of the B_NEGOZI table to a clsNegozio object with an id, description, enabled flag
 * and TNS name, and persists it through an IConnection with hand-built SQL. The constructor that
 * takes only a connection and an id fills the object at once through Load, while the other
 * constructors just copy the given values. The static Save method checks whether the id already
 * has a row and then inserts or updates inside a transaction, and Delete removes a row by id. Each
 * database method catches its own exceptions and reports failure as false rather than throwing.
 */
using System;
using Priradex.Data;
using System.Data.Odbc;

namespace Borsellino
{
    public class clsNegozio
    {
        /// <summary>
        /// Set only by the two constructors that take a connection; Load is the sole instance
        /// member that reads it, because Save and Delete take their connection as a parameter.
        /// </summary>
        IConnection Connection;
        int nIdNegozio;
        bool lEnabled;
        string cDescrizione = "";
        string cTnsName = "";

        public clsNegozio()
        {
        }
        public clsNegozio(Int32 IdNegozio, string Descrizione)
        {
            this.IdNegozio = IdNegozio;
            this.Descrizione = Descrizione;
        }
        /// <summary>
        /// Runs the query at once; the Boolean result of Load is discarded, so a failed read leaves
        /// the object looking like a new one with empty strings and Enabled false.
        /// </summary>
        public clsNegozio(IConnection Connection, Int32 IdNegozio)
        {
            this.Connection = Connection;
            this.IdNegozio = IdNegozio;

            Load();
        }
        public clsNegozio(IConnection Connection, Int32 IdNegozio, string Descrizione, string TnsName)
        {
            this.Connection = Connection;
            this.IdNegozio = IdNegozio;
            this.Descrizione = Descrizione;
            this.TnsName = TnsName;
        }

        public clsNegozio(Int32 IdNegozio, string Descrizione, string TnsName)
        {
            this.IdNegozio = IdNegozio;
            this.Descrizione = Descrizione;
            this.TnsName = TnsName;
        }

        public Int32 IdNegozio { get { return nIdNegozio; } set { nIdNegozio = value; } }
        public String Descrizione { get { return cDescrizione; } set { cDescrizione = value; } }
        public Boolean Enabled { get { return lEnabled; } set { lEnabled = value; } }
        public String TnsName { get { return cTnsName; } set { cTnsName = value; } }
    

        /// <summary>
        /// Reads the first matching row and copies each non-null column into the properties; when
        /// no row matches, nothing changes and the method still returns true.
        /// </summary>
        private Boolean Load()
        {
            try
            {
                string Query = "select * from B_NEGOZI where IDNEGOZIO = " + IdNegozio.ToString();
                IRecordSet Record = (IRecordSet)Connection.ExecuteQuery(Query);

                if(!Record.EOF)
                {
                    if(!Record.Fields("descrizione").IsNull)
                        Descrizione = Record.Fields("descrizione").Value.ToString();

                    if (!Record.Fields("tns_name").IsNull)
                        TnsName = Record.Fields("tns_name").Value.ToString();

                    // The stored value must parse as an integer: 1 gives true, 0 or any other
                    // number gives false, and text such as "Y" throws, which the catch turns into
                    // a false return after the description and TNS name may already be set.
                    if (!Record.Fields("enabled").IsNull)
                        Enabled = int.Parse(Record.Fields("enabled").Value.ToString()) == 1;
                    else
                        Enabled = false;
                }

                Record.Close();

                return true;
            }
            catch
            {
                return false;
            }
        }

        /// <summary>
        /// Decides between insert and update by whether the id already has a row, so an object
        /// whose id is 0 or unknown is inserted as a new row.
        /// </summary>
        public static Boolean Save(IConnection Connection, clsNegozio Negozio)
        {
            Boolean lRet = false;

            try
            {
                string Query = "select * from B_NEGOZI where IDNEGOZIO = " + Negozio.IdNegozio.ToString();
                IRecordSet Record = (IRecordSet)Connection.ExecuteQuery(Query);

                bool lInsert = Record.EOF;

                Record.Close();

                try
                {
                    Query = "";

                    if (lInsert)
                    {
                        // QUERY DI INSERIMENTO
                        Query = "insert into B_NEGOZI (DESCRIZIONE, ENABLED, TNS_NAME) values ('" + Negozio.Descrizione.Replace("'", "''") + "'," + (Negozio.Enabled ? "1" : "0") + ",'" + Negozio.TnsName.Replace("'", "''") + "')";

                        Connection.BeginTransaction();
                        // The call's result, parsed as an integer, becomes the object's IdNegozio,
                        // so after a successful insert the caller's object carries the row's id.
                        Negozio.IdNegozio = int.Parse(Connection.ExecuteNonQuery(Query, "IDNEGOZIO", false).ToString());
                        Connection.EndTransaction();
                    }
                    else
                    {
                        // QUERY DI AGGIORNAMENTO
                        Query = "update B_NEGOZI set DESCRIZIONE = '" + Negozio.Descrizione.Replace("'", "''") + "', ENABLED = " + (Negozio.Enabled ? "1" : "0") + ", TNS_NAME = '" + Negozio.TnsName.Replace("'", "''") + "' where IDNEGOZIO = " + Negozio.IdNegozio.ToString();

                        Connection.BeginTransaction();
                        Connection.ExecuteNonQuery(Query, false);
                        Connection.EndTransaction();
                    }

                    lRet = true;
                }
                catch
                {
                    // Only failures after the existence check reach this rollback; an exception
                    // from the first select goes to the outer catch, where no transaction has been
                    // opened.
                    Connection.RollBack();
                    lRet = false;
                }
            }
            catch
            {
                lRet = false;
            }

            return lRet;
        }

        public static Boolean CanDelete(IConnection Connection, Int32 IdNegozio)
        {
            Boolean lRet = false;

            try
            {
                lRet = true;
            }
            catch(Exception)
            {
                lRet = false;
            }

            return lRet;
        }


        public static Boolean Delete(IConnection Connection, Int32 IdNegozio)
        {
            Boolean lRet = false;

            try
            {
                // The delete runs inside its own transaction so that a failure can be rolled back
                // in the catch below.
                Connection.BeginTransaction();

                // Cancellazione dati
                string Query = "delete from B_NEGOZI where IDNEGOZIO = " + IdNegozio.ToString();

                Connection.ExecuteNonQuery(Query, false);

                Connection.EndTransaction();

                lRet = true;
            }
            catch(Exception)
            {
                Connection.RollBack();
                lRet = false;
            }

            return lRet;
        }
    }

    /// <summary>
    /// Holds its values in public fields with a parameterless constructor and no behaviour of its
    /// own.
    /// </summary>
    public class clsTipoTesseraIdentificazioneManuale
    {
        public string Prefisso = "";
        public int Dimensione = 0;
        public bool AddLettera = false;
        public string Descrizione = "";     // Descrizione usata per visualizzazione
        public string FullIdReaded = "";

        public clsTipoTesseraIdentificazioneManuale()
        {
        }
    }
}
