/*
 * Answers text requests for a listener: control commands that read or change a registry of peer
 * listener ports are handled here, and any other text is passed to the COM object. Control
 * commands answer only after SetServerAndListenObjects has attached a listener; before that they
 * return an empty string. Each request and response is logged with the application ids.
 */
using System;
using System.Collections;

namespace Borsellino
{
	public class ClasseServerBorsellinoImplemented : IServerHandleDataBorsellino 
	{
		private ClasseListenerBorsellino oListener;
		private BorsellinoCOM.IAxBorsellinoCOM oBorsellino;

        /// <summary>
        /// A null COM object makes every forwarded request answer with an empty string.
        /// </summary>
        public ClasseServerBorsellinoImplemented(BorsellinoCOM.IAxBorsellinoCOM Borsellino)
		{
			oBorsellino = Borsellino;
		}

		public void SetServerAndListenObjects(ClasseListenerBorsellino Listener) 
		{
			oListener = Listener;
		}

		public string CreateResponse(String Data)
		{
			string sValidResponse = "";

            log.Debug("ClasseServerBorsellinoImplemented.CreateResponse Data=" + Data + " (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");

			// Prefixes are matched in this order, so trailing text after a command is tolerated.
			if (Data.StartsWith("CHECK_LISTENER")) 
			{
				if (oListener != null) 
				{
					// For example, port 5000 gives "#VALID#5000;" followed by the focus id.
					sValidResponse = "#VALID#" + oListener.Port.ToString() + ";" + clsDriverTessera.ApplicationFocusId; // Aggiunto il Tick di controllo applicazione per evitare confusioni di connessioni sullo stesso PC...
				}
			}
			else if (Data.StartsWith("NEW_LISTENER=")) 
			{
				if (oListener != null) 
				{
                    log.Debug("ClasseServerBorsellinoImplemented.CreateResponse AGGIUNGO UN SERVER Data=" + Data + " (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");

					int iNewPort;
					// The port is whatever remains once the prefix is removed, so
					// "NEW_LISTENER=5001" gives 5001; text that does not parse leaves the response
					// empty. The port is both key and value, and ports already present are
					// skipped.
					if (int.TryParse(Data.Replace("NEW_LISTENER=", ""), out iNewPort))
					{
						if (!oListener.OtherServers.Contains(iNewPort))
						{
							oListener.OtherServers.Add(iNewPort, iNewPort);
						}
						sValidResponse = "#VALID#NEW_LISTINER";
					}
				}
			}
			else if (Data.StartsWith("REMOVE_LISTENER=")) 
			{
				if (oListener != null) 
				{
                    log.Debug("ClasseServerBorsellinoImplemented.CreateResponse RIMUOVO UN SERVER Data=" + Data + " (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");

					int iRemovePort;
					if (int.TryParse(Data.Replace("REMOVE_LISTENER=", ""), out iRemovePort))
					{
						// Removing a port that is not registered still answers "#VALID#OK".
						if (oListener.OtherServers.Contains(iRemovePort))
						{
							oListener.OtherServers.Remove(iRemovePort);
						}
						sValidResponse = "#VALID#OK";
					}
				}
			}
			else if (Data.StartsWith("GET_OTHER_LISTENERS")) 
			{
				if (oListener != null) 
				{
					sValidResponse = "#VALID#";
					// Ports 5001 and 5002 give "#VALID#5001;5002;" in enumeration order, and an
					// empty registry gives just "#VALID#".
					foreach (DictionaryEntry oDictionaryEntry in oListener.OtherServers) 
					{
						sValidResponse += oDictionaryEntry.Value.ToString().Trim() + ";";
					}
				}
			}
			else
			{
				if (oBorsellino != null) 
				{
				
					// Metodo standard che chiama direttamente le mie COM 
					sValidResponse = oBorsellino.CreateResponse(Data);

				}

			}

            log.Debug("ClasseServerBorsellinoImplemented.CreateResponse Response=" + sValidResponse + " (AppId=" + clsDriverTessera.ApplicationId + ",AppFocusId=" + clsDriverTessera.ApplicationFocusId + ")");

            return sValidResponse;
		}

		private static readonly log4net.ILog log = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType);
	}
}
