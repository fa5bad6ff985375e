/*
 * Static driver for one till that links a chip-card reader to the Borsellino database and the
 * local store database. InitDriver opens both connections, resolves the store, till, operator and
 * session, and creates a one-second timer. The timer is started only when PollingCard becomes
 * true, directly or through ApplicationFocusId. Each tick runs LetturaTessera, which picks and
 * connects a reader, builds a clsTessera from the card number, and raises TesseraChanged and
 * UsingTesseraChanged when the result changes. All state is held in static fields, so every caller
 * in the process shares one current Tessera, one reader and one fiscal printer. CloseDriver stops
 * polling, clears the Tessera and releases connections and the printer.
 */
using System;
using System.Windows.Forms;
using System.Data;
using Microsoft.VisualBasic;
using Priradex.Data;
using Priradex.Data.oracle;
using Printers;
using System.Reflection;
using log4net;
using Borsellino.Readers;
using Borsellino;   
using blutronics.blumemUV;

namespace Borsellino
{
	public class clsDriverTessera
	{
		/// <summary>
		/// Shared logger for the whole class; the logger property hands the same instance to other
		/// code.
		/// </summary>
		private static readonly ILog log = LogManager.GetLogger(MethodBase.GetCurrentMethod().DeclaringType);

		/// <summary>
		/// Last error text. InitDriver, InitNegozio, InitCassaOperatore and every LetturaTessera
		/// pass reset it to "". RaiseErrorLinkTessera replaces it with a full exception text.
		/// </summary>
		private static string cErrorBorsellino = "";

		/// <summary>
		/// oTessera is the card last read. oFixedTessera, when set, overrides it in the Tessera
		/// getter and blocks polling. oTesseraPrecedente is only stored and returned by
		/// TesseraPrecedente.
		/// </summary>
		private static clsTessera oTessera = null;
		private static clsTessera oTesseraPrecedente = null;
		private static clsTessera oFixedTessera = null;

		/// <summary>
		/// ChipReader is created lazily by LetturaTessera. lReaderConnected records whether Connect
		/// succeeded, and it is cleared on every disconnect path so the next pass reconnects.
		/// </summary>
		private static IChipReader oChipReader = null;
		private static bool lPollingCard = false;
		private static bool lReaderConnected = false;
		/// <summary>
		/// The handler is kept in a field so that CloseDriver can unsubscribe the same delegate
		/// instance it subscribed.
		/// </summary>
		private static System.Timers.Timer oTimer = null;
		private static System.Timers.ElapsedEventHandler oHandlerTimer = null;

		/// <summary>
		/// lUsingTessera goes through the UsingTessera setter, which raises UsingTesseraChanged
		/// only on a real change. lCanUseTessera is a plain flag with no side effects.
		/// </summary>
		private static bool lCanUseTessera = false;
		private static bool lUsingTessera = false;

		/// <summary>
		/// oConnection points to the Borsellino database. oLocalConnection points to the store
		/// database, and its connection string and SQL dialect are chosen by cLocalOracleUser,
		/// which must be "CINEMA" or "EVOLUTION".
		/// </summary>
		private static IConnection oConnection = null;
		private static IConnection oLocalConnection = null;
		private static string cLocalOracleUser = "";

		/// <summary>
		/// Filled by InitNegozio from the local database. A value above zero is required for the
		/// driver to start.
		/// </summary>
		private static int nIdNegozio = 0;

		/// <summary>
		/// The till, operator and session fields are resolved by InitCassaOperatore. LetturaTessera
		/// and ResetTessera stamp them onto each loaded Tessera.
		/// </summary>
		private static int nLocalIdCassa = 0;
		private static string cLocalDescrCassa = "";

		private static int nLocalIdOperatore = 0;
		private static string cLocalDescrOperatore = "";

		private static long nLocalIdSessione = 0;
		/// <summary>
		/// True when the local parameters enable sessions. In that case InitCassaOperatore fails
		/// unless it finds a session id. cTipoSessione records "B" or "C", depending on which
		/// session query matched.
		/// </summary>
		private static bool lLocalIdSessioneAbilitato = false;
		private static string cTipoSessione = "";

		private static long nLocalIdTransaction = 0;

		/// <summary>
		/// Both ids start as "CASSA", so they are equal from the start. The ApplicationFocusId
		/// setter compares them to decide whether this program should poll the reader.
		/// </summary>
		private static string cApplicationId = "CASSA";
		private static string cApplicationFocusId = "CASSA";
		private static string cApplicationDescriptionFocusId = "Cassa";

		/// <summary>
		/// These two values are only stored and logged by their properties.
		/// </summary>
		private static string cApplicationGetFocusFrom = "";
		private static int nApplicationGetFocusFromPORT = 0;

		/// <summary>
		/// Stays 0 until LetturaTessera detects the reader. That method then sets 1 or 2 from the
		/// reader name, or 3 when the manual reader is in use. Once the value is nonzero, detection
		/// is skipped.
		/// </summary>
		private static int nModelloLettore = 0;

		private static bool lInLetturaManuale = false;
		/// <summary>
		/// Created at most once, by InitCardReaderManual. When present, LetturaTessera uses it as
		/// ChipReader instead of a hardware reader.
		/// </summary>
		private static clsCardReaderManual oCardReaderManual = null;

		/// <summary>
		/// Counts LetturaTessera passes. The pass that pushes it past 600 disconnects the reader,
		/// drops it and resets the count. At the one-second interval this recreates the reader
		/// roughly every ten minutes.
		/// </summary>
		public static long nCounterReadResetReader = 0;

		/// <summary>
		/// Reentrancy guard. It is true while a LetturaTessera pass runs. A tick that finds it set
		/// returns at once, and setting PollingCard to false waits until it clears.
		/// </summary>
		private static bool lInLettura = false;

		public delegate void delegateCaptureIconizeEvBox();
		public static event delegateCaptureIconizeEvBox CaptureIconizeEvBox;

		/// <summary>
		/// Raises CaptureIconizeEvBox only when it has subscribers. Nothing in this class calls
		/// this method.
		/// </summary>
		public static void InvokeCaptureIconizeEvBox()
		{
			if (CaptureIconizeEvBox != null)
			{
				CaptureIconizeEvBox();
			}
		}

		static IPrinterFiscale oPrinter = null;

		public static IPrinterFiscale FiscalPrinter
		{
			get
			{
				return oPrinter;
			}
			// Disposes the previous printer before storing the new one, and ignores any Dispose
			// error. Assigning null therefore disposes the current printer, which is how
			// InitFiscalPrinter and CloseDriver release it.
			set
			{
				if (oPrinter != null)
				{
					try
					{
        				log.Debug("clsDriverTessera SET FiscalePrinter  oPrinter.Dispose();");
						oPrinter.Dispose();
					}
					catch
					{
					}
				}
				log.Debug("clsDriverTessera SET FiscalePrinter  oPrinter = value");
				oPrinter = value;
			}
		}

		public static bool InLetturaTesseraManuale
		{
			get { return lInLetturaManuale; }
			set { lInLetturaManuale = value; }
		}


		public static string ErrorBorsellino
		{
			get
			{
				return cErrorBorsellino;
			}

		}

		public static IConnection Connection
		{
			get
			{
				return oConnection;
			}
			set
			{
				oConnection = value;
			}
		}

		/// <summary>
		/// Read-only from outside. Only LetturaTessera changes the value, during reader detection.
		/// </summary>
		public static int ModelloLettore
		{
			get
			{
				return nModelloLettore;
			}
		}

		public static IConnection LocalConnection
		{
			get
			{
				return oLocalConnection;
			}
			set
			{
				oLocalConnection = value;
			}
		}

		/// <summary>
		/// OpenConnections and InitFiscalPrinter compare this value exactly. InitCassaOperatore and
		/// CheckTableB_TRANSACTION_OnCinema compare it after Trim and ToUpper. Only "CINEMA" and
		/// "EVOLUTION" select any SQL.
		/// </summary>
		public static string LocalOracleUser
		{
			get
			{
				return cLocalOracleUser;
			}
			set
			{
				cLocalOracleUser = value;
			}
		}

		public static int IdNegozio
		{
			get
			{
				return nIdNegozio;
			}
			set
			{
				nIdNegozio = value;
			}
		}

		public static int LocalIdCassa
		{
			get
			{
				return nLocalIdCassa;
			}
			set
			{
				nLocalIdCassa = value;
			}
		}

		public static string LocalDescrCassa
		{
			get
			{
				return cLocalDescrCassa;
			}
			set
			{
				cLocalDescrCassa = value;
			}
		}

		public static int LocalIdOperatore
		{
			get
			{
				return nLocalIdOperatore;
			}
			set
			{
				nLocalIdOperatore = value;
			}
		}
		
		public static string LocalDescrOperatore
		{
			get
			{
				return cLocalDescrOperatore;
			}
			set
			{
				cLocalDescrOperatore = value;
			}
		}

		public static long LocalIdSessione
		{
			get
			{
				return nLocalIdSessione;
			}
			set
			{
				nLocalIdSessione = value;
			}
		}

		public static long LocalIdTransaction
		{
			get
			{
				return nLocalIdTransaction;
			}
			set
			{
				nLocalIdTransaction = value;
			}
		}

		public static bool LocalIdSessioneAbilitato
		{
			get
			{
				return lLocalIdSessioneAbilitato;
			}
			set
			{
				lLocalIdSessioneAbilitato = value;
			}
		}

		public static string LocalTipoSessione
		{
			get
			{
				return cTipoSessione;
			}
			set
			{
				cTipoSessione = value;
			}
		}

		public static log4net.ILog logger
		{
			get { return log; }
		}

		/// <summary>
		/// Returns true only when both the Borsellino and the local connections end up open. An
		/// existing Connection is reused. Otherwise ExternConnection is adopted, or a new Oracle
		/// connection is built. Failures are reported through cErrorBorsellino, never thrown.
		/// </summary>
		private static bool OpenConnections(IConnection ExternConnection)
		{
			bool lRet = false;
			log.Debug("clsDriverTessera.OpenConnections INIZIO (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
			try
			{
				if (Connection == null)
				{
					if (ExternConnection != null)
					{
						Connection = ExternConnection;
					}
					else
					{
						Connection = new CConnectionOracle();
						Connection.ConnectionString = "user=borsellino;password=DB_PASSWORD_PLACEHOLDER;data source=borsellino;";
					}
				}
				// CheckTablesBorsellino runs only when this call opens the connection itself, not
				// when an already open connection is passed in.
				if (Connection.State != ConnectionState.Open)
				{
					try
					{
						lRet = Connection.Open();
						if (!lRet)
						{
							cErrorBorsellino = "Impossibile stabilire la connessione al database del Borsellino.";
						}
						else
						{
							clsConnector.CheckTablesBorsellino(Connection);
						}
					}
					catch (Exception ex)
					{
						lRet = false;
						cErrorBorsellino = "Impossibile stabilire la connessione al database del Borsellino.";
					}

				}
				else
				{
					lRet = true;
				}

				// The local connection is built only once the Borsellino side is open. If
				// LocalOracleUser is neither known value, no connection string is assigned before
				// Open is tried.
				if (lRet)
				{
					if (LocalConnection == null)
					{
						LocalConnection = new CConnectionOracle();
						if (LocalOracleUser == "CINEMA")
						{
							LocalConnection.ConnectionString = "user=cinema;password=DB_PASSWORD_PLACEHOLDER;data source=cinema;";
						}
						else if (LocalOracleUser == "EVOLUTION")
						{
							LocalConnection.ConnectionString = "user=evolution;password=DB_PASSWORD_PLACEHOLDER;data source=evolution;";
						}
					}
					if (LocalConnection.State != ConnectionState.Open)
					{
						try
						{
							lRet = LocalConnection.Open();
							if (!lRet)
							{
								cErrorBorsellino = "Impossibile stabilire la connessione al database del cinema.";
							}
						}
						catch (Exception ex)
						{
							lRet = false;
							cErrorBorsellino = "Impossibile stabilire la connessione al database del cinema.";
						}
						// The no-chip check runs only when this call opens the local connection.
						// Any matching row creates the manual reader, and LetturaTessera then
						// prefers it over hardware readers.
						if (lRet)
						{
							string cSQL = "";
							if (LocalOracleUser == "CINEMA")
							{
								cSQL = "SELECT * FROM PARAMETRI_CASSA WHERE PROPERTY_NAME = 'BORSELLINO_NOCHIP' AND PROPERTY_VALUE = 'ABILITATO'";
							}
							else if (LocalOracleUser == "EVOLUTION")
							{
								cSQL = "SELECT * FROM PROPRIETA_GENERALI WHERE PROPRIETA = 'BORSELLINO_NOCHIP' AND VALORE = 'ABILITATO'";
							}
							IRecordSet rs = (IRecordSet)LocalConnection.ExecuteQuery(cSQL);
							if (!rs.EOF)
							{
								InitCardReaderManual();
							}
							rs.Close();
						}
					}
				}
			}
			catch (Exception ex)
			{
				lRet = false;
				cErrorBorsellino = "Impossibile stabilire la connessione al database.";
			}

			log.Debug("clsDriverTessera.OpenConnection  (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ") Return " + lRet.ToString());

			return lRet;
		}

		/// <summary>
		/// Always returns true. The local connection is closed and cleared only when Connection is
		/// non-null. Connection itself is closed and cleared only when CloseConnection is true.
		/// Passing false therefore keeps a shared Borsellino connection for its owner.
		/// </summary>
		private static bool CloseConnections(bool CloseConnection)
		{
			if (Connection != null)
			{
				if (CloseConnection)
				{
					if (Connection.State == ConnectionState.Open)
					{
						try
						{
							Connection.Close();
						}
						catch (Exception ex)
						{
						}
					}
					Connection = null;
				}
				if (LocalConnection.State == ConnectionState.Open)
				{
					try
					{
						LocalConnection.Close();
					}
					catch (Exception ex)
					{
					}
				}
				LocalConnection = null;
			}
			return true;
		}

		/// <summary>
		/// Reads the store id from the local database and then checks on the Borsellino side that
		/// the store is enabled. Query errors are swallowed. In that case IdNegozio keeps whatever
		/// value it already had, and the result depends on that value.
		/// </summary>
		public static bool InitNegozio()
		{
			bool lRet = false;

			string cSQL = "";
			IRecordSet rs = null;

			log.Debug("clsDriverTessera.InitNegozio INIZIO (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
			cErrorBorsellino = "";
			try
			{
				cSQL = "select IDNEGOZIO from B_IDMIO_NEGOZIO";

				rs = (IRecordSet)LocalConnection.ExecuteQuery(cSQL);
				if (!rs.EOF && !rs.Fields("idnegozio").IsNull)
				{
					IdNegozio = int.Parse(rs.Fields("idnegozio").Value.ToString());
				}
				rs.Close();
			}
			catch (Exception ex)
			{
			}


			// The result is true only when an id above zero was found and clsNegozio reports the
			// store as Enabled. Each failure sets its own message.
			lRet = (IdNegozio > 0);
			if (!lRet)
				cErrorBorsellino = "Attenzione !!! Questo negozio non è stato configurato per lavorare con il borsellino.";

			if (lRet)
			{
				clsNegozio oNegozio = new clsNegozio(Connection, IdNegozio);

				lRet = oNegozio.Enabled;
				if (!lRet)
					cErrorBorsellino = "Attenzione !!! Questo negozio non è Abilitato per lavorare con il borsellino.";
			}

			log.Debug("clsDriverTessera.InitNegozio  (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ") Return " + lRet.ToString());

			return lRet;
		}

		/// <summary>
		/// Passes till 0, so the till comes from a previously stored LocalIdCassa or from the
		/// machine name.
		/// </summary>
		public static bool InitCassaOperatore(int ExternidOperatore)
		{
			return InitCassaOperatore(0, ExternidOperatore);
		}
		/// <summary>
		/// Resolves the till, then the operator, then the session, in that order. Each step runs
		/// only if the one before it succeeded. Any exception makes the result false, and both the
		/// exception and the last SQL text are logged.
		/// </summary>
		public static bool InitCassaOperatore(int ExternIdCassa, int ExternidOperatore)
		{
			bool lRet = false;

			string cSQL = "";
			IRecordSet rs = null;

			log.Debug("clsDriverTessera.InitCassaOperatore INIZIO (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ") ");

			cErrorBorsellino = "";
			try
			{
				// A positive external id replaces the stored one. Otherwise a LocalIdCassa from an
				// earlier call is kept and re-verified.
				if (ExternIdCassa > 0)
				{
					LocalIdCassa = ExternIdCassa;
				}
				// With no id known, the till is found by machine name. Single quotes are doubled
				// to keep the SQL literal valid. If no row matches, LocalIdCassa stays 0 and the
				// method fails below.
				if (LocalIdCassa == 0)
				{
					string cPC = System.Environment.MachineName;
                	
					if (LocalOracleUser.Trim().ToUpper() == "CINEMA") 
					{
                       	cSQL = "select IDCASSA,DESCR from CASSE where PC = '" + cPC.Replace("'", "''") + "'";
					}
					else if (LocalOracleUser.Trim().ToUpper() == "EVOLUTION") 
					{
                       	cSQL = "select IDPOSTAZIONE as IDCASSA,DESCR from POSTAZIONI where STRINGID = '" + cPC.Replace("'", "''") + "'";
					}
                    
                    if (cSQL.Trim() != "") 
					{
						rs = (IRecordSet)LocalConnection.ExecuteQuery(cSQL);
						if (!rs.EOF && !rs.Fields("idcassa").IsNull && !rs.Fields("descr").IsNull)
						{
							LocalIdCassa = int.Parse(rs.Fields("idcassa").Value.ToString());
							LocalDescrCassa = rs.Fields("descr").Value.ToString();
						}
					}	

				}
				else
				{
					// A known id is re-read to confirm it exists and to load its description. A
					// missing row, or an unknown LocalOracleUser, resets the id to 0.
					if (LocalOracleUser.Trim().ToUpper() == "CINEMA") 
					{
						cSQL = "select IDCASSA,DESCR from CASSE where IDCASSA = " + LocalIdCassa.ToString();
					}
					else if (LocalOracleUser.Trim().ToUpper() == "EVOLUTION") 
					{
						cSQL = "select IDPOSTAZIONE as IDCASSA,DESCR from POSTAZIONI where IDPOSTAZIONE = " + LocalIdCassa.ToString();
					}
					
					if (cSQL.Trim() != "") 
					{
						rs = (IRecordSet)LocalConnection.ExecuteQuery(cSQL);
						if (!rs.EOF && !rs.Fields("idcassa").IsNull && !rs.Fields("descr").IsNull)
						{
							LocalIdCassa = int.Parse(rs.Fields("idcassa").Value.ToString());
							LocalDescrCassa = rs.Fields("descr").Value.ToString();
						}
						else
						{
							LocalIdCassa = 0;
						}
					}
					else
					{
						LocalIdCassa = 0;
					}

				}

				lRet = (LocalIdCassa != 0);
				if (!lRet)
				{
					cErrorBorsellino = "Attenzione !!! Questa postazione non è identificabile nel database locale del Negozio.";
				}

				if (lRet)
				{

					// A positive external operator overrides the stored one. With no operator at
					// all (0), the operator and session steps are skipped and the result stays
					// true from the till check.
					if (ExternidOperatore > 0)
					{
						LocalIdOperatore = ExternidOperatore;
					}

					if (LocalIdOperatore > 0)
					{
						// The description is "COGNOME NOME", with null parts dropped by decode and
						// the trailing space removed by TRIM. For example, COGNOME 'X' with NOME
						// null gives 'X'.
						if (LocalOracleUser.Trim().ToUpper() == "CINEMA") 
						{
							cSQL = "select TRIM(decode(COGNOME,null,'',COGNOME||' ')||decode(NOME,null,'',NOME||' ')) as OPERATORE from OPERATORI where IDOPERATORE = " + LocalIdOperatore.ToString();
						}
						else if (LocalOracleUser.Trim().ToUpper() == "EVOLUTION") 
						{
							cSQL = "select TRIM(decode(COGNOME,null,'',COGNOME||' ')||decode(NOME,null,'',NOME||' ')) as OPERATORE from OPERATORI where IDOPERATORE = " + LocalIdOperatore.ToString();
						}
						
						rs = (IRecordSet)LocalConnection.ExecuteQuery(cSQL);
						if (!rs.EOF && !rs.Fields("operatore").IsNull)
						{
							LocalDescrOperatore = rs.Fields("operatore").Value.ToString();
						}
						rs.Close();

						// Sessions are enabled when the parameter row exists. The EVOLUTION schema
						// reads the cinema parameters through DBLINK_CINEMA.
						if (LocalOracleUser.Trim().ToUpper() == "CINEMA") 
						{
							cSQL = "select * from PARAMETRI_CASSA where TRIM(PROPERTY_NAME) = 'ABILITAZIONE_SESSIONI' and PROPERTY_VALUE = 'ABILITATO'";
						}
						else if (LocalOracleUser.Trim().ToUpper() == "EVOLUTION") 
						{
							cSQL = "select * from PARAMETRI_CASSA@DBLINK_CINEMA where TRIM(PROPERTY_NAME) = 'ABILITAZIONE_SESSIONI' and PROPERTY_VALUE = 'ABILITATO'";
						}

						rs = (IRecordSet)LocalConnection.ExecuteQuery(cSQL);
						LocalIdSessioneAbilitato = (!rs.EOF);
						rs.Close();


						if (LocalIdSessioneAbilitato)
						{
							LocalIdSessione = 0;
							// For CINEMA, only a type 'B' session for this operator and till
							// counts. LocalTipoSessione is set only when one is found, otherwise
							// it keeps its earlier value.
							if (LocalOracleUser.Trim().ToUpper() == "CINEMA") 
							{
								cSQL = "select IDSESSIONE from MM_SESSIONI where TYPE = 'B' and IDOPERATORE = " + LocalIdOperatore.ToString() + " and IDCASSA = " + LocalIdCassa.ToString();
								rs = (IRecordSet)LocalConnection.ExecuteQuery(cSQL);
								if (!rs.EOF && !rs.Fields("idsessione").IsNull)
								{
									LocalIdSessione = long.Parse(rs.Fields("idsessione").Value.ToString());
									LocalTipoSessione = "B";
								}
								rs.Close();
							}
							else if (LocalOracleUser.Trim().ToUpper() == "EVOLUTION") 
							{
								// For EVOLUTION, the workstation may be mapped to a cinema till
								// through the CASSA_CINEMA property. If VALORE is '7', the query
								// looks for a 'B' session on IDCASSA 7. A missing or non-numeric
								// value leaves 0, and a 'C' session is searched on the local id
								// instead.
								long nIdPostazioneCinema = 0;
								cSQL = "select VALORE from POSTAZIONI_PROPRIETA where PROPRIETA = 'CASSA_CINEMA' and IDPOSTAZIONE = " + LocalIdCassa.ToString();
								rs = (IRecordSet)LocalConnection.ExecuteQuery(cSQL);
								if (!rs.EOF && !rs.Fields("valore").IsNull)
								{
									long.TryParse(rs.Fields("valore").Value.ToString(), out nIdPostazioneCinema);
								}
								rs.Close();
								
								if (nIdPostazioneCinema != 0)
								{
									cSQL = "select IDSESSIONE from MM_SESSIONI@DBLINK_CINEMA where TYPE = 'B' and IDOPERATORE = " + LocalIdOperatore.ToString() + " and IDCASSA = " + nIdPostazioneCinema.ToString();
									LocalTipoSessione = "B";
								}
								else
								{
									cSQL = "select IDSESSIONE from MM_SESSIONI@DBLINK_CINEMA where TYPE = 'C' and IDOPERATORE = " + LocalIdOperatore.ToString() + " and IDCASSA = " + LocalIdCassa.ToString();
									LocalTipoSessione = "C";
								}
								rs = (IRecordSet)LocalConnection.ExecuteQuery(cSQL);
								if (!rs.EOF && !rs.Fields("idsessione").IsNull)
								{
									LocalIdSessione = long.Parse(rs.Fields("idsessione").Value.ToString());
								}
								rs.Close();

							}
							// An enabled session set without a session id fails the start. With a
							// session, the transaction tables are checked next.
							lRet = (LocalIdSessione != 0);
							if (!lRet)
							{
								cErrorBorsellino = "Attenzione !!! Non è presente nessuna sessione operatore.";
							}
							else
							{
								lRet = CheckTableB_TRANSACTION_OnCinema();
							}
						}
					}
				}
			}
			catch (Exception ex)
			{
				lRet = false;
				log.Error("clsDriverTessera.InitCassaOperatore ERROR (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ") ECCEZIONE : " + ex.ToString());
				log.Error("clsDriverTessera.InitCassaOperatore ERROR (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ") ULTIMA RICHIESTA " + cSQL );
			}

			log.Debug("clsDriverTessera.InitCassaOperatore  (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ") Return " + lRet.ToString());
			return lRet;
		}

		/// <summary>
		/// Makes sure the CINEMA schema has B_TRANSACTION and B_TRANSACTION_ARCHIVE with their
		/// columns, indexes, two triggers and the union view. Each object is created or altered
		/// only when the data dictionary lacks it. For EVOLUTION the lookups go through
		/// DBLINK_CINEMA, while the DDL always names CINEMA objects and runs on LocalConnection.
		/// retValue is true on both the normal and the exception path.
		/// </summary>
		private static bool CheckTableB_TRANSACTION_OnCinema()
		{
			bool retValue = false;
			try {
				string sql = "";
				string dblink = "";
				bool modify = false;
				if (LocalOracleUser.Trim().ToUpper() == "EVOLUTION")
				{
					dblink = "@DBLINK_CINEMA";
				}
				bool tableTransExists = false;

				// check if tables exist
				sql = "select table_name from user_tables" + dblink + " where TABLE_NAME = 'B_TRANSACTION'";
				IRecordSet rs = (IRecordSet)LocalConnection.ExecuteQuery(sql);

				// A newly created B_TRANSACTION already has COD_REPARTO and PERC_IVA.
				// tableTransExists stays false, so the column checks below are skipped for it.
				if (rs.EOF)
				{
					// create or alter table B_TRANSACTION
					tableTransExists = false;
					sql = "create table CINEMA.B_TRANSACTION";
					sql = sql + " (";
					sql = sql + " IDTESSERA VARCHAR(10) NOT NULL,";
					sql = sql + " IDTIPO NUMBER NOT NULL,";
					sql = sql + " DATA_TRANS DATE DEFAULT SYSDATE NOT NULL,";
					sql = sql + " IDSESSIONE NUMBER NOT NULL,";
					sql = sql + " IDTRANSACTION NUMBER NOT NULL,";
					sql = sql + " OPERAZIONE VARCHAR2(10) NOT NULL,";
					sql = sql + " TIPO VARCHAR2(1) NOT NULL,";
					sql = sql + " IMPORTO NUMBER NOT NULL,";
					sql = sql + " MOD_PAG VARCHAR2(2),";
					sql = sql + " COD_REPARTO VARCHAR2(2) DEFAULT '00',";
					sql = sql + " PERC_IVA NUMBER DEFAULT 0";
					sql = sql + " )";
					LocalConnection.ExecuteNonQuery(sql, false);
				}
				else
				{
					tableTransExists = true;
				}
				rs.Close();
				// For an existing table, each missing column is added. modify then becomes true,
				// which forces the triggers and the view to be recreated so that they list the new
				// columns.
				if (tableTransExists)
				{
					sql = "select column_name from user_tab_columns" + dblink + " where TABLE_NAME = 'B_TRANSACTION' and COLUMN_NAME = 'COD_REPARTO'";
					IRecordSet rs1 = (IRecordSet)LocalConnection.ExecuteQuery(sql);
					if (rs1.EOF)
					{
						modify = true;
						sql = "alter table CINEMA.B_TRANSACTION";
						sql = sql + " add (";
						sql = sql + " COD_REPARTO VARCHAR2(2) DEFAULT '00'";
						sql = sql + " )";
						LocalConnection.ExecuteNonQuery(sql, false);
					}
					rs1.Close();

					sql = "select column_name from user_tab_columns" + dblink + " where TABLE_NAME = 'B_TRANSACTION' and COLUMN_NAME = 'PERC_IVA'";
					IRecordSet rs2 = (IRecordSet)LocalConnection.ExecuteQuery(sql);
					if (rs2.EOF)
					{
						modify = true;
						sql = "alter table CINEMA.B_TRANSACTION";
						sql = sql + " add (";
						sql = sql + " PERC_IVA NUMBER DEFAULT 0";
						sql = sql + " )";
						LocalConnection.ExecuteNonQuery(sql, false);
					}
					rs2.Close();
				}

				// create indexes
				sql = "select index_name from user_indexes" + dblink + " where INDEX_NAME = 'IDX_B_TRANS_IDTEX'";
				IRecordSet rs3 = (IRecordSet)LocalConnection.ExecuteQuery(sql);
				if (rs3.EOF)
				{
					sql = "create index CINEMA.IDX_B_TRANS_IDTEX on CINEMA.B_TRANSACTION (IDTESSERA, IDTIPO)";
					LocalConnection.ExecuteNonQuery(sql, false);
				}
				rs3.Close();
				sql = "select index_name from user_indexes" + dblink + " where INDEX_NAME = 'IDX_B_TRANS_IDSESS'";
				IRecordSet rs4 = (IRecordSet)LocalConnection.ExecuteQuery(sql);
				if (rs4.EOF)
				{
					sql = "create index CINEMA.IDX_B_TRANS_IDSESS on CINEMA.B_TRANSACTION (IDSESSIONE)";
					LocalConnection.ExecuteNonQuery(sql, false);
				}
				rs4.Close();
				sql = "select index_name from user_indexes" + dblink + " where INDEX_NAME = 'IDX_B_TRANS_IDTRANS'";
				IRecordSet rs5 = (IRecordSet)LocalConnection.ExecuteQuery(sql);
				if (rs5.EOF)
				{
					sql = "create index CINEMA.IDX_B_TRANS_IDTRANS on CINEMA.B_TRANSACTION (IDTRANSACTION)";
					LocalConnection.ExecuteNonQuery(sql, false);
				}
				rs5.Close();
				sql = "select index_name from user_indexes" + dblink + " where INDEX_NAME = 'IDX_B_TRANS_OPERAZIONE'";
				IRecordSet rs6 = (IRecordSet)LocalConnection.ExecuteQuery(sql);
				if (rs6.EOF)
				{
					sql = "create index CINEMA.IDX_B_TRANS_OPERAZIONE on CINEMA.B_TRANSACTION (OPERAZIONE)";
					LocalConnection.ExecuteNonQuery(sql, false);
				}
				rs6.Close();

				// check if tables exist
				sql = "select table_name from user_tables" + dblink + " where TABLE_NAME = 'B_TRANSACTION_ARCHIVE'";
				IRecordSet rs7 = (IRecordSet)LocalConnection.ExecuteQuery(sql);

				// A newly created archive table has no COD_REPARTO or PERC_IVA. Those columns are
				// added only by the column checks of a later call, once the table is found to
				// exist.
				if (rs7.EOF)
				{
					// create or alter table B_TRANSACTION_ARCHIVE
					tableTransExists = false;
					sql = "create table CINEMA.B_TRANSACTION_ARCHIVE";
					sql = sql + " (";
					sql = sql + " IDTESSERA VARCHAR(10) NOT NULL,";
					sql = sql + " IDTIPO NUMBER NOT NULL,";
					sql = sql + " DATA_TRANS DATE NOT NULL,";
					sql = sql + " IDSESSIONE NUMBER NOT NULL,";
					sql = sql + " IDTRANSACTION NUMBER NOT NULL,";
					sql = sql + " OPERAZIONE VARCHAR2(10) NOT NULL,";
					sql = sql + " TIPO VARCHAR2(1) NOT NULL,";
					sql = sql + " IMPORTO NUMBER NOT NULL,";
					sql = sql + " MOD_PAG VARCHAR2(2)";
					sql = sql + " )";
					LocalConnection.ExecuteNonQuery(sql, false);
				}
				else
				{
					tableTransExists = true;
				}
				rs7.Close();
				if (tableTransExists)
				{
					sql = "select column_name from user_tab_columns" + dblink + " where TABLE_NAME = 'B_TRANSACTION_ARCHIVE' and COLUMN_NAME = 'COD_REPARTO'";
					IRecordSet rs8 = (IRecordSet)LocalConnection.ExecuteQuery(sql);
					if (rs8.EOF)
					{
						modify = true;
						sql = "alter table CINEMA.B_TRANSACTION_ARCHIVE";
						sql = sql + " add (";
						sql = sql + " COD_REPARTO VARCHAR2(2) DEFAULT '00'";
						sql = sql + " )";
						LocalConnection.ExecuteNonQuery(sql, false);
					}
					rs8.Close();
					
					sql = "select column_name from user_tab_columns" + dblink + " where TABLE_NAME = 'B_TRANSACTION_ARCHIVE' and COLUMN_NAME = 'PERC_IVA'";
					IRecordSet rs9 = (IRecordSet)LocalConnection.ExecuteQuery(sql);
					if (rs9.EOF)
					{
						modify = true;
						sql = "alter table CINEMA.B_TRANSACTION_ARCHIVE";
						sql = sql + " add (";
						sql = sql + " PERC_IVA NUMBER DEFAULT 0";
						sql = sql + " )";
						LocalConnection.ExecuteNonQuery(sql, false);
					}
					rs9.Close();
				}
				
				// create indexes
				sql = "select index_name from user_indexes" + dblink + " where INDEX_NAME = 'IDX_B_TRANS_IDTEX_ARK'";
				IRecordSet rs10 = (IRecordSet)LocalConnection.ExecuteQuery(sql);
				if (rs10.EOF)
				{
					sql = "create index CINEMA.IDX_B_TRANS_IDTEX_ARK on CINEMA.B_TRANSACTION_ARCHIVE (IDTESSERA, IDTIPO)";
					LocalConnection.ExecuteNonQuery(sql, false);
				}
				rs10.Close();
				sql = "select index_name from user_indexes" + dblink + " where INDEX_NAME = 'IDX_B_TRANS_IDSESS_ARK'";
				IRecordSet rs11 = (IRecordSet)LocalConnection.ExecuteQuery(sql);
				if (rs11.EOF)
				{
					sql = "create index CINEMA.IDX_B_TRANS_IDSESS_ARK on CINEMA.B_TRANSACTION_ARCHIVE (IDSESSIONE)";
					LocalConnection.ExecuteNonQuery(sql, false);
				}
				rs11.Close();
				sql = "select index_name from user_indexes" + dblink + " where INDEX_NAME = 'IDX_B_TRANS_IDTRANS_ARK'";
				IRecordSet rs12 = (IRecordSet)LocalConnection.ExecuteQuery(sql);
				if (rs12.EOF)
				{
					sql = "create index CINEMA.IDX_B_TRANS_IDTRANS_ARK on CINEMA.B_TRANSACTION_ARCHIVE (IDTRANSACTION)";
					LocalConnection.ExecuteNonQuery(sql, false);
				}
				rs12.Close();
				sql = "select index_name from user_indexes" + dblink + " where INDEX_NAME = 'IDX_B_TRANS_OPERAZIONE_ARK'";
				IRecordSet rs13 = (IRecordSet)LocalConnection.ExecuteQuery(sql);
				if (rs13.EOF)
				{
					sql = "create index CINEMA.IDX_B_TRANS_OPERAZIONE_ARK on CINEMA.B_TRANSACTION_ARCHIVE (OPERAZIONE)";
					LocalConnection.ExecuteNonQuery(sql, false);
				}
				rs13.Close();

				// create or modify triggers
				sql = "";
				sql = sql + "select ";
				sql = sql + " trigger_name ";
				sql = sql + " from ";
				sql = sql + " user_triggers" + dblink;
				sql = sql + " where ";
				sql = sql + " trigger_name = 'TRG_INS_BTRANS'";
				// The trigger lookups go through Connection, the Borsellino connection. The CREATE
				// OR REPLACE statements run on LocalConnection.
				IRecordSet rs14 = (IRecordSet)Connection.ExecuteQuery(sql);
				
				if (rs14.EOF || modify)
				{
					sql = "";
					// Before each insert, a missing IDTRANSACTION is filled from
					// SEQ_TRANSACTION.NEXTVAL. An explicit value is left unchanged.
					sql = sql + " CREATE OR REPLACE TRIGGER CINEMA.TRG_INS_BTRANS";
					sql = sql + " BEFORE INSERT ON CINEMA.B_TRANSACTION";
					sql = sql + " FOR EACH ROW";
					sql = sql + " DECLARE";
					sql = sql + " \tiCounter number;";
					sql = sql + " BEGIN";
					sql = sql + " \tIF INSERTING THEN";
					sql = sql + " \t        IF :new.IDTRANSACTION IS NULL THEN";
					sql = sql + " \t\t            SELECT SEQ_TRANSACTION.NEXTVAL INTO iCounter FROM DUAL;";
					sql = sql + " \t\t            :new.IDTRANSACTION := iCounter;";
					sql = sql + " \t        END IF;";
					sql = sql + " \tEND IF;";
					sql = sql + " END;";
					LocalConnection.ExecuteNonQuery(sql, false);
				}
				rs14.Close();
					

				sql = "";
				sql = sql + "select ";
				sql = sql + " trigger_name ";
				sql = sql + " from ";
				sql = sql + " user_triggers" + dblink;
				sql = sql + " where ";
				sql = sql + " trigger_name = 'TRG_DEL_BTRANS'";
				IRecordSet rs15 = (IRecordSet)Connection.ExecuteQuery(sql);
				if (rs15.EOF || modify)
				{
					sql = "";
					// Before each delete, the trigger copies the old row, including COD_REPARTO
					// and PERC_IVA, into B_TRANSACTION_ARCHIVE, so deleted transactions are kept.
					sql = sql + " CREATE OR REPLACE TRIGGER CINEMA.TRG_DEL_BTRANS";
					sql = sql + " BEFORE DELETE ON CINEMA.B_TRANSACTION";
					sql = sql + " FOR EACH ROW";
					sql = sql + " DECLARE";
					sql = sql + " BEGIN";
					sql = sql + " \tIF DELETING THEN";
					sql = sql + " \t\t    INSERT INTO CINEMA.B_TRANSACTION_ARCHIVE (IDTESSERA, IDTIPO, DATA_TRANS, IDSESSIONE, IDTRANSACTION, OPERAZIONE, TIPO, IMPORTO, MOD_PAG, COD_REPARTO, PERC_IVA)";
					sql = sql + " \t\t    values";
					sql = sql + " \t\t    (:old.IDTESSERA, :old.IDTIPO, :old.DATA_TRANS, :old.IDSESSIONE, :old.IDTRANSACTION, :old.OPERAZIONE, :old.TIPO, :old.IMPORTO, :old.MOD_PAG, :old.COD_REPARTO, :old.PERC_IVA);";
					sql = sql + " \tEND IF;";
					sql = sql + " END;";
					LocalConnection.ExecuteNonQuery(sql, false);
				}
				rs15.Close();

				// create or modify views
				sql = "select view_name from user_views" + dblink + " where VIEW_NAME = 'V_B_TRANSACTION'";
				IRecordSet rs16 = (IRecordSet)LocalConnection.ExecuteQuery(sql);

				// The view concatenates live and archived rows with UNION ALL. Both SELECT lists
				// must name the same columns in the same order.
				if (rs16.EOF || modify)
				{
					sql = "create or replace view CINEMA.V_B_TRANSACTION";
					sql = sql + " as ";
					sql = sql + " select";
					sql = sql + " IDTESSERA,";
					sql = sql + " IDTIPO,";
					sql = sql + " DATA_TRANS,";
					sql = sql + " IDSESSIONE,";
					sql = sql + " IDTRANSACTION,";
					sql = sql + " OPERAZIONE,";
					sql = sql + " TIPO,";
					sql = sql + " IMPORTO,";
					sql = sql + " MOD_PAG,";
					sql = sql + " COD_REPARTO,";
					sql = sql + " PERC_IVA";
					sql = sql + " from CINEMA.B_TRANSACTION";
					sql = sql + " union all ";
					sql = sql + " select";
					sql = sql + " IDTESSERA,";
					sql = sql + " IDTIPO,";
					sql = sql + " DATA_TRANS,";
					sql = sql + " IDSESSIONE,";
					sql = sql + " IDTRANSACTION,";
					sql = sql + " OPERAZIONE,";
					sql = sql + " TIPO,";
					sql = sql + " IMPORTO,";
					sql = sql + " MOD_PAG,";
					sql = sql + " COD_REPARTO,";
					sql = sql + " PERC_IVA";
					sql = sql + " from CINEMA.B_TRANSACTION_ARCHIVE";
					LocalConnection.ExecuteNonQuery(sql, false);
				}
				rs16.Close();
				retValue = true;
			} catch (Exception ex) {
				retValue = true;
			}
			return retValue;
		}

		/// <summary>
		/// A FixedTessera takes precedence over the card read by polling. Assigning the property
		/// while a FixedTessera is set changes oTessera, but the getter keeps returning the fixed
		/// one.
		/// </summary>
		public static clsTessera Tessera
		{
			get
			{
				if (FixedTessera != null)
					return FixedTessera;
				return oTessera;
			}
			set
			{
				try
				{
					// Assigning null also clears the Tessera held by the manual reader, if one
					// exists. Errors in logging or in that call are logged and not rethrown.
					if (value == null)
					{
						log.Debug("clsDriverTessera.Tessera (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ") SET null");
					}
					else
					{
						log.Debug("clsDriverTessera.Tessera (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ") SET " + value.ToString());
					}
					oTessera = value;
					if (value == null && GetCardReaderManual() != null)
					{
						GetCardReaderManual().SetNullTessera();
					}
				}
				catch (Exception ex)
				{
					log.Error("clsDriverTessera.Tessera (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ") SET error exSetTessera", ex);
				}
			}
		}

		public static clsTessera TesseraPrecedente
		{
			get
			{
				return oTesseraPrecedente;
			}
			set
			{
				oTesseraPrecedente = value;
			}
		}

		public static clsTessera FixedTessera
		{
			get
			{
				return oFixedTessera;
			}
			// A non-null value also becomes oTessera and turns polling off. Assigning null clears
			// only the fixed field: oTessera keeps its value and polling stays off until
			// re-enabled.
			set
			{
				if (value != null)
				{
					oTessera = value;
					PollingCard = false;
				}
				oFixedTessera = value;
			}
		}

		/// <summary>
		/// One manual reader a program: a driver started again keeps the one it polls (ChipReader)
		/// and that the till's card menu reads into.
		/// </summary>
		public static void InitCardReaderManual()
		{
			// Repeated calls keep the first instance, so the reader already assigned to ChipReader
			// stays the same object.
			if (oCardReaderManual == null)
				oCardReaderManual = new clsCardReaderManual();
		}

		/// <summary>
		/// Returns null until InitCardReaderManual has run. LetturaTessera and the Tessera setter
		/// use that null to tell the two modes apart.
		/// </summary>
		public static clsCardReaderManual GetCardReaderManual()
		{
			return oCardReaderManual;
		}

		public static bool InitDriver()
		{
			return InitDriver(null, 0);
		}

		/// <summary>
		/// Runs OpenConnections, InitNegozio and InitCassaOperatore in order, stopping at the first
		/// failure. Only after all three succeed is the timer created and CheckFieldCostoRicarica
		/// called. The timer is not started here: PollingCard or ApplicationFocusId starts it.
		/// </summary>
		public static bool InitDriver(IConnection ExternConnection, int ExternidOperatore)
		{
			cErrorBorsellino = "";
			log.Debug("InitDriver INIZIO (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");

			bool lRet = OpenConnections(ExternConnection);
			if (lRet)
			{
				lRet = InitNegozio();
				if (lRet)
				{
					lRet = InitCassaOperatore(ExternidOperatore);
				}
				if (lRet)
				{
					// 1000 ms gives one LetturaTessera pass per second while polling. Each
					// successful call creates a new timer object.
					oTimer = new System.Timers.Timer(1000.0);
					oHandlerTimer = new System.Timers.ElapsedEventHandler(oTimer_Elapsed);
					oTimer.Elapsed += oHandlerTimer;
				}
			}
			if (lRet)
			{
				clsRicarica.CheckFieldCostoRicarica(Connection);
			}

			
			return lRet;
		}
		
		public static void CloseDriver()
		{
			CloseDriver(true);
		}

		/// <summary>
		/// Polling is stopped first, which waits for any running read. Then the timer is detached
		/// and the Tessera cleared, and only after that are the connections closed. If InitDriver
		/// never created the timer, oTimer.Stop throws and the rest of this block is skipped; the
		/// printer block still runs.
		/// </summary>
		public static void CloseDriver(bool CloseConnection)
		{
			log.Debug("CloseDriver INIZIO CloseConnection " + CloseConnection.ToString() + " (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
			try
			{
				log.Debug("CloseDriver PollingCard = false; (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
				PollingCard = false;
				log.Debug("CloseDriver oTimer.Stop(); (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
				oTimer.Stop();
				log.Debug("CloseDriver oTimer.Elapsed -= oHandlerTimer; (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
				oTimer.Elapsed -= oHandlerTimer;
				log.Debug("CloseDriver oHandlerTimer = null; (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
				oHandlerTimer = null;
				log.Debug("CloseDriver FixedTessera = null; (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
				FixedTessera = null;
				log.Debug("CloseDriver Tessera = null; (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
				Tessera = null;
				log.Debug("CloseDriver CloseConnections(CloseConnection); (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
				CloseConnections(CloseConnection);
			}
			catch (Exception ex)
			{
				log.Debug("CloseDriver Error " + ex.ToString() + " (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
			}
			try
			{
				if (FiscalPrinter != null)
				{
					FiscalPrinter.Dispose();
					FiscalPrinter = null;
				}
			}
			catch
			{
			}

			log.Debug("CloseDriver FINE (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ") ");
		}

		public static IChipReader ChipReader
		{
			get
			{
				return oChipReader;
			}
			set
			{
				oChipReader = value;
			}
		}

		/// <summary>
		/// A FixedTessera forces the value to false. Turning polling on starts the timer only if it
		/// exists and is not already enabled.
		/// </summary>
		public static bool PollingCard
		{
			get
			{
				return lPollingCard;
			}
			set
			{
				log.Debug("clsDriverTessera.PollingCard SET " + value.ToString() + " (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
				if (FixedTessera != null)
				{
					lPollingCard = false;
				}
				else
				{

					lPollingCard = value;
				}

				if (lPollingCard)
				{
					if (oTimer != null)
					{
						if (!oTimer.Enabled)
						{
							oTimer.Enabled = true;
							oTimer.Start();
						}
					}
				}
				else
				{
					// Turning polling off stops the timer and then blocks the caller, checking
					// every 100 ms, until a running LetturaTessera pass finishes.
					if (oTimer != null)
					{
						oTimer.Stop();
						oTimer.Enabled = false;
					}
		
					while (lInLettura)
					{
						System.Threading.Thread.Sleep(100);
					}
				}
			}
		}

		/// <summary>
		/// System.Timers.Timer raises Elapsed on a thread-pool thread when no SynchronizingObject
		/// is set, and none is set here. The reads and the events they raise therefore run off the
		/// UI thread.
		/// </summary>
		public static void oTimer_Elapsed(object sender, System.Timers.ElapsedEventArgs e)
		{
			LetturaTessera();
		}

		public static bool ReaderConnected
		{
			get { return lReaderConnected; }
			set { lReaderConnected = value; }
		}
		


		/// <summary>
		/// Reloads the current Tessera, which is the fixed one if set, and stamps the current
		/// store, till and operator on it. It then invokes the TesseraChanged delegate directly,
		/// without the subscriber check and error handling that RaiseTesseraChanged adds.
		/// </summary>
		public static void ResetTessera() {

			if(Tessera != null)
            {
				Tessera.Load();
				Tessera.IdNegozioAgg = IdNegozio;
				Tessera.IdCassaAgg = LocalIdCassa;
				Tessera.DescCassaAgg = LocalDescrCassa;
				Tessera.IdOperatoreAgg = LocalIdOperatore;
				Tessera.DescOperatoreAgg = LocalDescrOperatore;
				TesseraChanged(Tessera);
			}
		}


		/// <summary>
		/// One polling pass. The timer is stopped first so that passes never overlap, and it is
		/// restarted at the end only if polling is still on. Changes to Tessera are collected in
		/// lTesseraChanged and announced once, after the guard is released.
		/// </summary>
		public static void LetturaTessera()
		{
			oTimer.Stop();
			// A pass already running means this tick is skipped. The timer is restarted so that
			// polling continues.
			if (lInLettura)
			{
				if (lPollingCard)
				{
					oTimer.Start();
				}
				return;
			}
			
			lInLettura = true;
			bool lTesseraChanged = false;
			
			try
			{
				
				cErrorBorsellino = "";

				try
				{

					nCounterReadResetReader++;
					if (nCounterReadResetReader > 600)
					{
						nCounterReadResetReader = 0;
						
						try
						{
						
							if (ChipReader != null)
							{
								if (ReaderConnected)
								{
									ChipReader.Disconnect();
									ReaderConnected = false;
								}
							}
							
						}
						catch
						{
						}
						
						ReaderConnected = false;
						ChipReader = null;
					}


					try
					{
						bool lRet = false;
						// The reader is chosen in priority order: the manual reader (model 3),
						// then pre-numbered cards, then model 2, then the default. Every
						// non-manual branch creates the same reader class, with ReadOnly taken
						// from the database.
						if (ChipReader == null)
						{
							string cPC = System.Environment.MachineName;

							log.Debug("LetturaTessera ChipReaer = null");
							log.Debug("LetturaTessera clsTessera.FlagTesserePreNumerate(Connection) ? " + clsTessera.FlagTesserePreNumerate(Connection).ToString());
							log.Debug("LetturaTessera nModelloLettore ? " + nModelloLettore.ToString());

							if (GetCardReaderManual() != null)
							{
								nModelloLettore = 3;
								ChipReader = GetCardReaderManual();
							}
							else if (clsTessera.FlagTesserePreNumerate(Connection))
							{
								log.Debug("ChipReader = new Borsellino.clsBluDriveOneCardReaderVELVITOR();");
								ChipReader = new Borsellino.clsBluDriveOneCardReaderVELVITOR();
								ChipReader.ReadOnly = clsTessera.ReadOnlyMode(Connection);

							}
							else if(nModelloLettore == 2)
                            {
								log.Debug("ChipReader = new Borsellino.clsBluDriveOneCardReaderVELVITOR();");
								ChipReader = new Borsellino.clsBluDriveOneCardReaderVELVITOR();
								ChipReader.ReadOnly = clsTessera.ReadOnlyMode(Connection);
							}
							else
							{
								log.Debug("ChipReader = new Borsellino.clsBluDriveOneCardReaderBELSABEX();");
								//CHANGE to COBRA MB Anche se non numerate
								ChipReader = new Borsellino.clsBluDriveOneCardReaderVELVITOR();
								ChipReader.ReadOnly = clsTessera.ReadOnlyMode(Connection);
							}


							// A false result reports the reader as missing and drops it, so the
							// next pass tries again from scratch.
							lRet = ChipReader.InitChipCardReaderName();

							if (ChipReader != null)
							{
								log.Debug("ChipReader.ReaderName:"+ChipReader.ReaderName);
							}

							// Detection runs only while the model is 0 and cards are not
							// pre-numbered. A reader whose name contains that string becomes model
							// 2, and any other becomes model 1 with a different reader class. The
							// first instance is used only to read the name. After this, a
							// recreated reader is whichever class the chain above picks for the
							// stored value.
							if (nModelloLettore == 0 && !clsTessera.FlagTesserePreNumerate(Connection))
							{
								if (ChipReader.ReaderName.Contains("BLUTRONICS BLUDRIVE II"))
								{
									log.Debug("LetturaTessera PASSO AL LETTORE 2");
									nModelloLettore = 2;
									ChipReader = new Borsellino.clsBluDriveOneCardReaderVELVITOR();
									ChipReader.ReadOnly = clsTessera.ReadOnlyMode(Connection);
									lRet = ChipReader.InitChipCardReaderName();
									log.Debug("lRet = ChipReader.InitChipCardReaderName() " + lRet.ToString());
								}
								else
								{
									log.Debug("LetturaTessera PASSO AL LETTORE 1");
									nModelloLettore = 1;
									ChipReader = new Borsellino.clsBluDriveOneCardReaderBELSABEX();
									ChipReader.ReadOnly = clsTessera.ReadOnlyMode(Connection);
									lRet = ChipReader.InitChipCardReaderName();
									log.Debug("lRet = ChipReader.InitChipCardReaderName() " + lRet.ToString());
								}
							}
							if (!lRet)
							{
								cErrorBorsellino = "Lettore ChipCard non presente.";
								ChipReader = null;
							}
						}					

						if (ChipReader != null)
						{
							// Connect is attempted only when not already connected, so a working
							// connection is reused across passes.
							if (!ReaderConnected)
							{
								ReaderConnected = ChipReader.Connect();
								if (ChipReader.LastError != null)
								{
									log.Debug("clsDriverTessera.LetturaTessera  ReaderConnected = ChipReader.Connect(); (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ") ERRORE " + ChipReader.LastError.ToString());
								}
								else
								{
									log.Debug("clsDriverTessera.LetturaTessera  ReaderConnected = ChipReader.Connect(); (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ") NESSUN ERRORE");
								}
							}
							if (ReaderConnected)
							{
								bool lCardPresent = ChipReader.IsCardPresent;
								if (ChipReader.LastError != null)
								{
									log.Debug("clsDriverTessera.LetturaTessera bool lCardPresent = ChipReader.IsCardPresent; (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ") " + ChipReader.LastError.ToString());
								}
								else
								{
									log.Debug("clsDriverTessera.LetturaTessera bool lCardPresent = ChipReader.IsCardPresent; (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ") NESSUN ERRORE");
								}
								// Both a present card and a successful ReadCardInfo are needed.
								// Any other outcome goes to the else branch, which disconnects and
								// clears the Tessera.
								if (lCardPresent && (ChipReader.ReadCardInfo()))
								{
									if (Tessera == null)
									{
										log.Debug("clsDriverTessera.LetturaTessera Assegna Tessera (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
										// The code comes from the card number. With manual types
										// defined, the user selection decides it. Otherwise, for
										// cards that are not pre-numbered, it is cut to the
										// configured length when that length is above 0: for
										// example, length 8 turns "1234567890" into "12345678".
										string cCode = ChipReader.Number;
										bool lFlagTesserePreNumerate = clsTessera.FlagTesserePreNumerate(Connection);
										int nLenTessereNonNumerate = clsTessera.LenTessereNonNumerate(Connection);
										if (clsTessera.ExistTipiTessereManuali())
										{
											cCode = clsTessera.SelezionaTipoTesseraManuale(cCode);
										}
										else if (!lFlagTesserePreNumerate)
										{
											if (nLenTessereNonNumerate > 0)
											{
												if (cCode.Length > nLenTessereNonNumerate)
												{
													cCode = cCode.Substring(0, clsTessera.LenTessereNonNumerate(Connection));
												}
											}
										}
										Tessera = new clsTessera(Connection, cCode, ChipReader.Tipology, ChipReader.State);
										// Only a Tessera that loads becomes current and gets the
										// till and operator stamped on it. A load failure clears
										// it and ends UsingTessera.
										if (Tessera.Load())
										{   
											Tessera.IdNegozioAgg = IdNegozio;
											Tessera.IdCassaAgg = LocalIdCassa;
											Tessera.DescCassaAgg = LocalDescrCassa;
											Tessera.IdOperatoreAgg = LocalIdOperatore;
											Tessera.DescOperatoreAgg = LocalDescrOperatore;
											log.Debug("clsDriverTessera.LetturaTessera Tessera assegnata = " + Tessera.ToString() + " (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
											lTesseraChanged = true;
										}
										else
										{
											if (Tessera != null)
											{
												Tessera = null;
												lTesseraChanged = true;
											}
											if (UsingTessera)
											{
												UsingTessera = false;
											}
										}
									}
									else
                                    {
										// With a Tessera already current, the same code rules are
										// applied. The Tessera is replaced only if the IdTessera
										// differs, so the same card left on the reader causes no
										// reload and no event.
										string cCode = ChipReader.Number;
										bool lFlagTesserePreNumerate = clsTessera.FlagTesserePreNumerate(Connection);
										int nLenTessereNonNumerate = clsTessera.LenTessereNonNumerate(Connection);
										if (clsTessera.ExistTipiTessereManuali())
										{
											// Reuses the last manual type when it was chosen for
											// this exact raw number, skipping a new selection; the
											// code becomes the first Dimensione characters after a
											// typed prefix letter, as SelezionaTipoTesseraManuale
											// takes them, with Prefisso in front when AddLettera is set.
											if (clsTessera.TipoTesseraManualeLAST != null && clsTessera.TipoTesseraManualeLAST.FullIdReaded == cCode)
											{
												// Example: Prefisso "A", Dimensione 6 and cCode
												// "A1234567" give nInizio 1. With AddLettera the
												// code is "A123456", and without it "123456". If
												// cCode has fewer characters than nInizio plus
												// Dimensione, Substring throws and the catch below
												// clears the Tessera.
												int nInizio = ("ABCDEFGHIJKLMNOPQRSTUVWXYZ".Contains(cCode.Substring(0, 1)) && cCode.Substring(0, 1) == clsTessera.TipoTesseraManualeLAST.Prefisso) ? 1 : 0;
												if (clsTessera.TipoTesseraManualeLAST.AddLettera)
												{
													cCode = clsTessera.TipoTesseraManualeLAST.Prefisso + cCode.Substring(nInizio,clsTessera.TipoTesseraManualeLAST.Dimensione);
												}else
												{
													cCode =cCode.Substring(nInizio, clsTessera.TipoTesseraManualeLAST.Dimensione);
												}
											}
											else
											{
												cCode = clsTessera.SelezionaTipoTesseraManuale(cCode);
											}
										}
										else if (!lFlagTesserePreNumerate)
                                        {
											if (nLenTessereNonNumerate > 0)
                                            {
												if (cCode.Length > nLenTessereNonNumerate)
                                                {
													cCode = cCode.Substring(0, clsTessera.LenTessereNonNumerate(Connection));
												}
											}
										}
										clsTessera oTesseraNew = new clsTessera(Connection, cCode, ChipReader.Tipology,ChipReader.State);
										if (Tessera.IdTessera != oTesseraNew.IdTessera)
										{
											Tessera = oTesseraNew;
											if (Tessera.Load())
											{
												Tessera.IdNegozioAgg = IdNegozio;
												Tessera.IdCassaAgg = LocalIdCassa;
												Tessera.DescCassaAgg = LocalDescrCassa;
												Tessera.IdOperatoreAgg = LocalIdOperatore;
												Tessera.DescOperatoreAgg = LocalDescrOperatore;
												log.Debug("clsDriverTessera.LetturaTessera Tessera assegnata perche' differente = " + Tessera.ToString() + " (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
												lTesseraChanged = true;
											}
											else
											{
												if (Tessera != null)
												{
													Tessera = null;
													lTesseraChanged = true;
												}
												if (UsingTessera)
												{
													UsingTessera = false;
												}
											}
										}
									}
								}
								else
								{
									// Whether the card was absent or present but unreadable, the
									// reader is disconnected. Any current Tessera is dropped and
									// UsingTessera is switched off.
									if (!lCardPresent)
									{
										ChipReader.Disconnect();
										ReaderConnected = false;
									}
									else
                                    {
										//se cade qui  perch  stata letta la smart card ma  vuota (non ha mai avuto memoria inizializzata)
										log.Debug("clsDriverTessera.LetturaTessera LETTURA TESSERA FALLITA");								

										ChipReader.Disconnect();
										ReaderConnected = false;
									}
									if (Tessera != null)
									{
										Tessera = null;
										lTesseraChanged = true;
									}
									if (UsingTessera)
									{
										UsingTessera = false;
									}
								}
								// Readers whose name contains this string are disconnected after
								// every pass, so each pass reconnects them.
								if(oChipReader.ReaderName.Contains("BLUTRONICS BLUDRIVE II"))
								{
									ChipReader.Disconnect();
									ReaderConnected = false;
								}
							}
							else
							{
								// A failed Connect is treated like a missing card: the Tessera and
								// UsingTessera are cleared and the error message is set.
								log.Debug("clsDriverTessera.LetturaTessera CONNESSIONE LETTORE FALLITA (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ") ");

								if (ChipReader.LastError != null)
								{
									log.Debug("clsDriverTessera.LetturaTessera CONNESSIONE LETTORE FALLITA (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ") " + ChipReader.LastError.ToString());
								}
								
								ChipReader.Disconnect();
								ReaderConnected = false;
								if (Tessera != null)
								{
									Tessera = null;
									lTesseraChanged = true;
								}
								if (UsingTessera)
								{
									UsingTessera = false;
								}
								cErrorBorsellino = "Connessione al Lettore ChipCard non avvenuta.";
							}
						}
						else
						{
							if (UsingTessera)
							{
								UsingTessera = false;
							}
							if (Tessera != null)
							{
								Tessera = null;
								lTesseraChanged = true;
							}
						}
					}
					catch (Exception ex)
					{
						// Any exception during the read clears the Tessera and marks it changed,
						// so subscribers receive null.
						Tessera = null;
						lTesseraChanged = true;
						if (UsingTessera)
						{
							UsingTessera = false;
						}
						log.Error("clsDriverTessera.LetturaTessera exLetturatessera", ex);
					}


				}
				catch
				{
				}
				
			}
			catch (Exception ex)
			{
				ex.ToString();
			}

			// The guard is cleared before the timer restarts and before the event is raised. A
			// TesseraChanged handler that sets PollingCard to false therefore does not wait on its
			// own pass.
			lInLettura = false;
			
			if (lPollingCard)
			{
				oTimer.Start();
			}

			try
			{
				// The event carries the current Tessera, which may be null. It fires on the timer
				// thread after the timer has restarted.
				if (lTesseraChanged)
				{
					RaiseTesseraChanged(Tessera);
				}
			}
			catch (Exception ex)
			{
				ex.ToString();
			}
		}

		public static bool CanUseTessera
		{
			get
			{
				return lCanUseTessera;
			}
			set
			{
				lCanUseTessera = value;
			}
		}

		public static bool UsingTessera
		{
			get
			{
				return lUsingTessera;
			}
			set
			{
				// UsingTesseraChanged is raised only when the value actually changes. Setting the
				// same value again has no side effect.
				if (lUsingTessera != value)
				{
					lUsingTessera = value;
					RaiseUsingTesseraChanged(lUsingTessera);
				}
				else
				{
					lUsingTessera = value;
				}
			}
		}

		public static event TesseraChangedEventHandler TesseraChanged;
		/// <summary>
		/// Exceptions from TesseraChanged handlers are logged and forwarded to
		/// RaiseErrorLinkTessera rather than thrown to the caller.
		/// </summary>
		public static void RaiseTesseraChanged(clsTessera Tessera)
		{
			try
			{
				if (TesseraChanged != null)
				{
					if (Tessera == null)
					{
						log.Debug("clsDriverTessera.RaiseTesseraChanged NULL (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
					}
					else
					{
						log.Debug("clsDriverTessera.RaiseTesseraChanged " + Tessera.ToString() + " (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
					}
					TesseraChanged(Tessera);
				}
				else
				{
					log.Debug("clsDriverTessera.RaiseTesseraChanged HANDLER TesseraChanged NULLO (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
				}
			}
			catch (Exception ex)
			{
				log.Error("clsDriverTessera.RaiseTesseraChanged ERROR exRaiseTesseraChanged", ex);
				RaiseErrorLinkTessera(ex);
			}
		}

		public static event UsingTesseraChangedEventHandler UsingTesseraChanged;
		/// <summary>
		/// Invokes the delegate without checking for subscribers.
		/// </summary>
		public static void RaiseUsingTesseraChanged(bool UsingTessera)
		{
			log.Debug("clsDriverTessera.RaiseUsingTesseraChanged UsingTessera = " + UsingTessera.ToString() + " (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
			UsingTesseraChanged(UsingTessera);
		}

		public static event ErrorLinkTesseraEventHandler ErrorLinkTessera;
		/// <summary>
		/// Stores the full exception text as the Borsellino error, then invokes ErrorLinkTessera
		/// without checking for subscribers.
		/// </summary>
		public static void RaiseErrorLinkTessera(Exception exLinkTessera)
		{
			cErrorBorsellino = exLinkTessera.ToString();
			log.Debug("clsDriverTessera.RaiseErrorLinkTessera exLinkTessera = " + exLinkTessera.ToString() + " (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
			ErrorLinkTessera(exLinkTessera);
		}

		/// <summary>
		/// Releases any current printer, then looks up this till's printer settings in three
		/// queries: workstation, printer id for document type 10, then parameters and model. A
		/// printer object is built from the "KEY=VALUE;" parameter string. Lookup errors are
		/// logged, which leaves the parameters empty and no printer set.
		/// </summary>
		public static void InitFiscalPrinter()
		{
			FiscalPrinter = null;

			log.Debug("clsDriverTessera InitFiscalPrinter INIZIO (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");

			try
			{
				string cFiscalPrinterParameter = "";
				string cModello = "";
				try
				{
					int nIdPostazioneDblinkEvo = 0;
					int nIdPrinterDblinkEvo = 0;

					string cSQDblinkEvo = "";
					string cDblinkEvo = "";
					IRecordSet rs = null;


					cSQDblinkEvo = "select * from POSTAZIONI_PROPRIETA" + cDblinkEvo + " where " +
							" PROPRIETA = 'CASSA_CINEMA' and VALORE = '" + LocalIdCassa.ToString().Trim() + "'";

					// For CINEMA, the workstation is the EVOLUTION postazione whose CASSA_CINEMA
					// property equals this till id, read over DBLINK_EVOLUTION. Other users take
					// LocalIdCassa directly and query their own schema.
					if (LocalOracleUser == "CINEMA")
					{
						cDblinkEvo = "@DBLINK_EVOLUTION";
                       
						cSQDblinkEvo = "select * from POSTAZIONI_PROPRIETA" + cDblinkEvo + " where " +
								" PROPRIETA = 'CASSA_CINEMA' and VALORE = '" + LocalIdCassa.ToString().Trim() + "'";

						log.Debug("clsDriverTessera InitFiscalPrinter QUERY " + cSQDblinkEvo + " (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");

						rs = (IRecordSet)LocalConnection.ExecuteQuery(cSQDblinkEvo);
						if (!rs.EOF)
						{
							nIdPostazioneDblinkEvo = int.Parse(rs.Fields("idpostazione").Value.ToString());
							log.Debug("clsDriverTessera InitFiscalPrinter IdPostazioneDblinkEvo = " + nIdPostazioneDblinkEvo.ToString() + " (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
						}
						rs.Close();
					}
					else
					{
						nIdPostazioneDblinkEvo = LocalIdCassa;
					}
					if (nIdPostazioneDblinkEvo > 0)
					{
						cSQDblinkEvo = "select * from POSTAZIONI_TIPDOC_STAMPANTI" + cDblinkEvo + " where " +
							" IDPOSTAZIONE = " + nIdPostazioneDblinkEvo.ToString() + " and " +
							" IDTIP_DOC = 10";

						log.Debug("clsDriverTessera InitFiscalPrinter RICERCA STAMPANTE cSQDblinkEvo = " + cSQDblinkEvo + " (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");

						rs = (IRecordSet)LocalConnection.ExecuteQuery(cSQDblinkEvo);
						if (!rs.EOF)
						{
							nIdPrinterDblinkEvo = int.Parse(rs.Fields("idprint").Value.ToString());
							log.Debug("clsDriverTessera InitFiscalPrinter IdPrinterDblinkEvo = " + nIdPrinterDblinkEvo.ToString() + " (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
						}
						rs.Close();
					}

					if (nIdPrinterDblinkEvo > 0)
					{
						cSQDblinkEvo = "select * from STAMPANTI" + cDblinkEvo + " where IDPRINT = " + nIdPrinterDblinkEvo.ToString();

						rs = (IRecordSet)LocalConnection.ExecuteQuery(cSQDblinkEvo);
						if (!rs.EOF)
						{
							cFiscalPrinterParameter = rs.Fields("parametri").Value.ToString();
							cModello = rs.Fields("modello").Value.ToString();
							log.Debug("clsDriverTessera InitFiscalPrinter cFiscalPrinterParameter = " + cFiscalPrinterParameter + " (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
						}
						rs.Close();
					}
				}
				catch (Exception ex)
				{
					log.Error("clsDriveTessera.InitFiscalPrinter Error exCanPrintFiscal", ex);
				}

				// Keys are handled in string order. COM or IP creates the printer object, and
				// BAUDRATE, PARITY, DATABITS and STOPBITS set properties on it. If one of those
				// comes first, or the model is not recognised, the property access throws, and the
				// outer catch clears the printer.
				if (cFiscalPrinterParameter.Trim() != "")
				{
					int nBaudRate = 9600;
					System.IO.Ports.Parity oParity = System.IO.Ports.Parity.None;
					int nDataBit = 8;
					System.IO.Ports.StopBits oStopBit = System.IO.Ports.StopBits.One;

					string cIP = "";

					//Protocollo = COM=COM1;BAUDRATE=9600;PARITY=None;DATABITS=8;STOPBITS=None

					if (!cFiscalPrinterParameter.Contains(";"))
					{
						// A trailing ';' is added so that a single pair still splits. "COM=COM1"
						// becomes "COM=COM1" and "", and the empty piece is skipped because it has
						// no '='.
						cFiscalPrinterParameter += ";";
					}
					if (cFiscalPrinterParameter.Contains(";"))
					{
						string[] vProperty = cFiscalPrinterParameter.Split(';');
						string cKey = "";
						string cVal = "";
						foreach (string cPar in vProperty)
						{
							if (cPar.Contains("="))
							{
								// Only the text between the first and second '=' is used as the
								// value.
								string[] vPar = cPar.Split('=');
								cKey = vPar[0];
								cVal = vPar[1];
								switch (cKey)
								{
									case "COM":
										if (cModello == "EPSON T90 F")
										{
											log.Debug("clsDriverTessera InitFiscalPrinter this.FiscalPrinter = new Printers.clsEpsonTM90F() (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
											FiscalPrinter = new Printers.clsEpsonTM90F();
										}
										if (cModello == "EPSON T90 F V.1")
										{
											log.Debug("clsDriverTessera InitFiscalPrinter this.FiscalPrinter = new Printers.clsEpsonTM90F() (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
											FiscalPrinter = new Printers.clsEpsonTM90Fv1();
									} 
									else if(cModello == "CUSTOM KUBE F")															
									{
											log.Debug("clsDriverTessera InitFiscalPrinter this.FiscalPrinter = new Printers.clsEpsonTM90F() (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
											FiscalPrinter = new Printers.clsCustomKubeFiscale();
									}  						
									else if(cModello == "CUSTOM KUBE F WIN7GREATER" ) 
									{
											log.Debug("clsDriverTessera InitFiscalPrinter this.FiscalPrinter = new Printers.clsEpsonTM90F() (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");

											FiscalPrinter = new Printers.clsCustomKubeFWin7greater();
									}
										else if (cModello == "CUSTOM KUBE F ROMANIA") 
									{
										log.Debug("clsDriverTessera InitFiscalPrinter this.FiscalPrinter = new Printers.clsEpsonTM90F() (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
										FiscalPrinter = new Printers.clsCustomKubeF_Romania();
									}



									// The port number is taken from the value: "COM3" or "com3"
									// becomes "3" and then 3. A value that is not numeric after
									// "COM" is removed throws.
									FiscalPrinter.ComPort = int.Parse(cVal.ToUpper().Replace("COM", ""));
										break;
									case "BAUDRATE":
										nBaudRate = int.Parse(cVal);
										FiscalPrinter.BaudRate = nBaudRate;
										break;
									case "PARITY":
										// Names and digits are both accepted. Anything
										// unrecognised falls back to Parity.None.
										switch (cVal)
										{
											case "None":
											case "0":
												oParity = System.IO.Ports.Parity.None;
												break;
											case "Odd":
											case "1":
												oParity = System.IO.Ports.Parity.Odd;
												break;
											case "Even":
											case "2":
												oParity = System.IO.Ports.Parity.Even;
												break;
											case "Mark":
											case "3":
												oParity = System.IO.Ports.Parity.Mark;
												break;
											case "Space":
											case "4":
												oParity = System.IO.Ports.Parity.Space;
												break;
											default:


												oParity = System.IO.Ports.Parity.None;
												break;
										}
										FiscalPrinter.Parity = oParity;
										break;
									case "DATABITS":
										nDataBit = int.Parse(cVal);
										// The int is converted through its text to a byte, so
										// values above 255 throw.
										FiscalPrinter.DataBits = byte.Parse(nDataBit.ToString());
										break;
									case "STOPBITS":
										// "3" maps to OnePointFive. Unrecognised values fall back
										// to StopBits.One.
										switch (cVal)
										{
											case "None":
											case "0":
												oStopBit = System.IO.Ports.StopBits.None;
												break;
											case "One":
											case "1":
												oStopBit = System.IO.Ports.StopBits.One;
												break;
											case "Two":
											case "2":
												oStopBit = System.IO.Ports.StopBits.Two;
												break;
											case "OnePointFive":
											case "3":
												oStopBit = System.IO.Ports.StopBits.OnePointFive;
												break;
											default:


												oStopBit = System.IO.Ports.StopBits.One;
												break;
										}
										FiscalPrinter.StopBit = oStopBit;
										break;
									case "IP":
										cIP = cVal;
										// Only this one model string creates a TCP printer from
										// the IP, with 0 as the first argument. For other models
										// the IP is read but not used.
										if (cModello == "EPSON FP TCP") {
											log.Debug("clsDriverTessera InitFiscalPrinter this.FiscalPrinter = new Printers.clsEpsonTCP() (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
											FiscalPrinter = new Printers.clsEpsonTCP(0, cIP);
										}
										break;
									default:
										break;
								}



							}
						}
					}


					if (FiscalPrinter != null)
					{
						// For the two model strings checked here, the printer is opened once, its
						// status is checked and the port is closed, with 500 ms pauses. Any error
						// is ignored and the printer stays assigned.
						if(cModello == "EPSON T90 F" || cModello == "EPSON T90 F V.1") {
							//Questo ciclo risolve il problema della prima sequenza fiscale sfora la chiusura
							log.Debug("clsDriverTessera.InitFiscalPrinter PRIMA VOLTA");
							try
							{
								if (FiscalPrinter.Open())
								{
									FiscalPrinter.CheckStatus(true);
									System.Threading.Thread.Sleep(500);
									FiscalPrinter.CloseComPort();
									System.Threading.Thread.Sleep(500);
								}
							}
							catch { }
						}
					}



				}

			}
			catch (Exception ex)
			{
				FiscalPrinter = null;
				log.Error("clsDriveTessera.InitFiscalPrinter Error exInitFiscalPrinter", ex);
			}

		}

		public static string ApplicationId
		{
			get
			{
				return cApplicationId;
			}
			set
			{
				cApplicationId = value;
			}
		}

		public static string ApplicationGetFocusFrom
		{
			get
			{
				return cApplicationGetFocusFrom;
			}
			set
			{
				log.Debug("SET ApplicationGetFocusFrom value = " + value + " (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
				cApplicationGetFocusFrom = value;
			}
		}

		public static int ApplicationGetFocusFromPORT
		{
			get
			{
				return nApplicationGetFocusFromPORT;
			}
			set
			{
				log.Debug("SET ApplicationGetFocusFromPORT value = " + value.ToString() + " (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
				nApplicationGetFocusFromPORT = value;
			}
		}

		public static string ApplicationDescriptionFocusId
		{
			get
			{
				return cApplicationDescriptionFocusId;
			}
			set
			{
				log.Debug("SET ApplicationDescritionFocusIs value = " + value + " (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
				cApplicationDescriptionFocusId = value;
			}
		}


		public static string ApplicationFocusId
		{
			get
			{
				return cApplicationFocusId;
			}
			// A null value throws on Trim before any state changes. Whitespace-only text becomes
			// "".
			set
			{
				log.Debug("SET ApplicationFocusId (1) value = " + value + " (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
				if (value.Trim() == "")
				{
					cApplicationFocusId = "";
				}
				else
				{
					cApplicationFocusId = value;
				}
				// Polling follows focus. For example, with ApplicationId "CASSA", setting "CASSA"
				// starts polling, while any other value stops it and waits for a running read to
				// finish.
				if (cApplicationId == cApplicationFocusId)
				{
					if (!PollingCard)
					{
						log.Debug("SET ApplicationFocusId (2) PollingCard = true; (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
						PollingCard = true;
					}
				}
				else
				{
					if (PollingCard)
					{
						log.Debug("SET ApplicationFocusId (3) PollingCard = false; (AppId=" + cApplicationId + ", AppFocusId=" + cApplicationFocusId + ")");
						PollingCard = false;
					}
				}
			}
		}
	}
}
