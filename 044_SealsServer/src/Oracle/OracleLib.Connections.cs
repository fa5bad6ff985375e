/*
 * Opens and closes the Oracle connections held by the partial OracleLib class, and reads or stamps
 * the last_update column of the version_update table. A failure to open the fiscal connection is
 * reported by throwing, after the error is written to a text file. dbCloseAllConnection and the
 * version_update methods swallow their errors instead of throwing.
 */
using System;
using System.Data;
using System.IO;
using System.Text;
using System.Windows.Forms;
using Priradex.Data.oracle;

namespace SealsServer.Oracle
{
    public partial class OracleLib
	{
		/* -------------------------------------------------------------------------------------------------------------------------*/
		public enum RequestTypeFromLog
		{
			/// <summary>
			/// Values are explicit, so the numbers stay fixed if members are reordered; 9 and 10
			/// are not assigned.
			/// </summary>
			LOG_ID = 1,
			IDVEND = 2,
			SIGILLO = 3,
			CARTA_PROGRESSIVO = 4,
			IDVEND_VENDUTO = 5,
			IDVEND_ANNULLATO = 6,
			TMP1 = 7,
			TMP2 = 8,
			LTA_ID = 11,
			SIGILLO_ANNULLO = 12,
		}
		#region "gestione della connessione al server(differenziata tra Priradex e Cinema-Tex)"

		/// <summary>
		/// Returns true only on success; every failure ends in an exception, so callers need a try
		/// block rather than a result check.
		/// </summary>
		public bool openConnectionFiscale()
		{
			//priradex

			try
			{
				connWtic             = new CConnectionOracle();
				connWtic.ConnectionString = csWtic;
				connWtic.Open();
			}
			catch (Exception e)
			{
				// The message is appended to fiscal-server-LOG.txt in the current working
				// directory, which need not be the executable's folder. Execution then falls
				// through to the state check below.
				string filename      = System.IO.Directory.GetCurrentDirectory() + "\\" + "fiscal-server-LOG.txt";
				using (StreamWriter s= new StreamWriter(filename,true))
				{
					string message   = e.Message;
					s.WriteLine(message);
				}
			}
			

			// This check turns a logged open failure into an exception for the caller.
			if (!connWtic.State.Equals(ConnectionState.Open))
			{
				throw new Exception("openConnection: Errore apertura database fiscale");
			}

			return true;
		}


		private void dbCloseCinema()
		{
			connCinema.Close();
		}
		private void dbCloseFiscale()
		{
			connWtic.Close();
		}

        /// <summary>
        /// Closes only connections that exist and are open, so it can be called repeatedly. An
        /// exception from one Close is swallowed and skips the closes after it.
        /// </summary>
        public void dbCloseAllConnection()
        {
            try
            {
                if (connCinema != null && connCinema.State.Equals(ConnectionState.Open)) connCinema.Close();
                if (connWtic != null && connWtic.State.Equals(ConnectionState.Open)) connWtic.Close();
				if (connTex != null && connTex.State.Equals(ConnectionState.Open)) connTex.Close();
			}
			catch (Exception e)
            {
                // do nothing
            }
        }
		#endregion




		#region "gestione isLastUpdateRequired"

		/// <summary>
		/// Runs the query and walks to EOF without reading any value, so true means only that the
		/// select ran; any exception gives false.
		/// </summary>
		private bool getLastUpdate(CConnectionOracle conn)
		{
			try
			{
				StringBuilder sb = new StringBuilder();
				sb.Append("select").Append(" last_update").Append(" from version_update");

				string sql = sb.ToString();
				CRecordSetOracle rs = (CRecordSetOracle)conn.ExecuteQuery(sql);

				while (!rs.EOF)
				{
					rs.MoveNext();
				}

				rs.Close();

				return true;
			}
			catch (Exception e)
			{
				return false;
			}
		}

		/// <summary>
		/// Returns true when the update changed at least one row; zero rows or an exception give
		/// false. commit is passed straight to ExecuteNonQuery.
		/// </summary>
		private bool setLastUpdate(CConnectionOracle conn, bool commit)
		{
			try
			{
				StringBuilder sb = new StringBuilder();
				sb.Append("update version_update").Append(" set").Append(" last_update = sysdate");

				string sql = sb.ToString();
				int risul = conn.ExecuteNonQuery(sql, commit);

				if (risul > 0) return true;
			}
			catch (Exception e)
			{
				return false;
			}
			return false;
		}

		#endregion




	}
}
