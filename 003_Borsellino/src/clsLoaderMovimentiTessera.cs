/*
 * Loads the movement history of one card on a background thread and hands each result row to
 * LoaderEvent subscribers, one event per row. RequestToLoad starts a worker running StartLoad. The
 * worker fills the placeholders of the GetQueryMovimenti union from Tessera, runs it on the shared
 * connection, and walks the record set until it ends, a stop is requested or a newer worker
 * starts. RequestToStop and the worker share the lLoading and lStopRequest flags, and nLoadId lets
 * a newer worker take over from an older one. Tessera must be assigned before a load is requested.
 * GetQueryRicercaMovimenti separately supplies per-table search templates for callers to complete.
 */
namespace Borsellino
{
	using System;
	using System.Data;
	using Priradex.Data;
	using System.Threading;
	using System.Collections;

	/// <summary>
	/// Summary description for clsLoaderMovimentiTessera.
	/// </summary>
	public class clsLoaderMovimentiTessera
	{		
		#region Def. Properties
		
			/// <summary>
			/// Shared by every load; StartLoad runs its query through the Connection property on
			/// the worker thread.
			/// </summary>
			private IConnection	oConnection;
			public  IConnection		Connection { get {return oConnection;} set {oConnection = value;}}

			/// <summary>
			/// StartLoad reads IdTessera and IdTipo from this; if it is null, the resulting
			/// exception is swallowed and the load ends with no rows delivered.
			/// </summary>
			private clsTessera	oTessera;
			public  clsTessera		Tessera { get {return oTessera;} set {oTessera = value;}}

			/// <summary>
			/// Raised only from StartLoad, so handlers run on the worker thread, not on the thread
			/// that called RequestToLoad.
			/// </summary>
			public event LoaderEventHandler LoaderEvent;
			
			private SortedList oMovimenti = new SortedList();
			public  SortedList Movimenti { get {return oMovimenti;} set {oMovimenti = value;}}
			
			/// <summary>
			/// Set true by the worker when it starts, and set false when it finishes or immediately
			/// by RequestToStop; RequestToLoad starts no thread while it is true.
			/// </summary>
			private bool lLoading = false;
			public  bool Loading { get {return lLoading;}}

			/// <summary>
			/// Polled by the worker before the query and between rows; while it is true,
			/// RaiseLoaderEvent delivers nothing.
			/// </summary>
			private bool lStopRequest = false;
			public  bool StopRequest { get {return lStopRequest;}}

			/// <summary>
			/// Refers to the thread created by the latest RequestToLoad call, whether or not that
			/// thread was started; RequestToStop interrupts this one.
			/// </summary>
			private Thread oThreadLoad;
			/// <summary>
			/// Taken only by RequestToLoad, so concurrent load requests create and start threads
			/// one at a time; elsewhere the flags are read and written without it.
			/// </summary>
			private object oLock = new Object();
			/// <summary>
			/// Incremented by each worker as it starts, so an older worker can tell that a newer
			/// load has begun.
			/// </summary>
			private int nLoadId = 0;

		#endregion
		
		#region Public Methods

			/// <summary>
			/// Tessera is not set here and has to be assigned before the first load.
			/// </summary>
			public clsLoaderMovimentiTessera(IConnection Connection)
			{
				oConnection = Connection;
			}

			/// <summary>
			/// Each call builds a new thread but starts it only when no load is flagged as running,
			/// so a request made during a load is dropped. Because lLoading becomes true only once
			/// the worker runs, two quick calls can both start workers. The one that increments
			/// nLoadId last keeps running, and the other leaves its row loop and returns before the
			/// final flag updates.
			/// </summary>
			public void RequestToLoad()
			{
				lock (oLock)
				{
					oThreadLoad = new Thread(new ThreadStart(StartLoad));
					if (!lLoading)
						oThreadLoad.Start();
				}
			}

			/// <summary>
			/// Stopping is cooperative: Interrupt only affects a thread blocked in a wait, sleep or
			/// join, so a worker inside the row loop notices lStopRequest before its next row.
			/// Clearing lLoading at once lets a new RequestToLoad start immediately, and the new
			/// worker's higher nLoadId keeps the stopped one from resetting the flags when it
			/// finishes.
			/// </summary>
			public void RequestToStop()
			{
				if(this.Loading)
				{
					lStopRequest = true;
					oThreadLoad.Interrupt();
					oThreadLoad=null;
					lLoading = false;
				}
				else
				{
					// With no load running, any leftover stop request is simply cleared.
					lStopRequest = false;
				}
			}

			/// <summary>
			/// Claims a load id, marks the load running, builds and runs the movement query, raises
			/// one event per row, then clears the running flag. Every exception, including a
			/// failing query or a missing Tessera, is caught, so a failed load ends like a normal
			/// one with fewer rows.
			/// </summary>
			private void  StartLoad()
			{				
				// Interlocked.Increment returns the new value, so each worker gets a distinct id;
				// later comparisons with nLoadId detect that a newer worker has started.
				int nId = Interlocked.Increment(ref nLoadId);
				lLoading = true;
				// Clears any stop request left over from a previous load so that this one is not
				// cut short at once.
				lStopRequest = false;
				// The row is null, so RaiseLoaderEvent does not forward this start message.
				this.RaiseLoaderEvent("Caricamento avviato.", null);	
				try
				{
					if (!lStopRequest)
					{				            				
						string cSQL = "";
						IRecordSet oRsData = null;

						cSQL = this.GetQueryMovimenti();

						// Single quotes in the card id are doubled so that the value stays inside
						// the quoted SQL literal; a'b becomes a''b.
						cSQL = cSQL.Replace("%PAR_IDTESSERA%",   this.Tessera.IdTessera.Replace("'","''"));
						// Every %PAR_IDTIPO% sits inside quotes in the query, so the type is
						// compared as a string literal; 3 becomes '3'.
						cSQL = cSQL.Replace("%PAR_IDTIPO%", 	this.Tessera.IdTipo.ToString());

						// Checked again so that a stop requested while the query was being built
						// skips running it.
						if(!lStopRequest)
						{
							oRsData = (IRecordSet)Connection.ExecuteQuery(cSQL);
							// Stops at the end of the record set, on a stop request, or once a
							// newer worker has incremented nLoadId.
							while(!lStopRequest && nId == nLoadId && !oRsData.EOF)
							{
								// RecordPointer is turned into an int through its string form and
								// used as the index into CurrentDataRows, which gives the DataRow
								// at the current position; MoveNext then advances it.
								this.RaiseLoaderEvent("Nuova riga ricarica.", oRsData.CurrentDataRows[int.Parse(oRsData.RecordPointer.ToString())] );
								oRsData.MoveNext();
							}
							oRsData.Close();
						}
					}
				}
				catch (Exception)
				{
				}

				// Unless a newer load has started, this runs whether the load ended normally, was
				// stopped, or failed, because every exception is swallowed above.
				if (nId != nLoadId)
					return;
				lLoading = false;
				// Both messages carry a null row and so are not forwarded by RaiseLoaderEvent; the
				// stop message would also be dropped because of the stop flag.
				if (!lStopRequest)
					this.RaiseLoaderEvent("Caricamento terminato.", null);	
				else
					this.RaiseLoaderEvent("Caricamento interrotto.", null);	
				// Reset last so that the next load starts without a pending stop.
				lStopRequest	= false;
			}

			/// <summary>
			/// Builds the history as a UNION ALL of seven selects with identical columns. Three
			/// read B_TESSERE, split by COSTO_INIT and ENABLED as 0/0, 1/1 and 0/1, so a 1/0 card
			/// matches none. Two read B_TRANSFER, for the card as IDTESSERA and as
			/// TRANSFER_IDTESSERA, one reads B_RICARICA and one reads B_UTILIZZI, each joined to
			/// B_NEGOZI for the shop name. ORDINE_PRIMARIO is computed inside but not selected
			/// outside, and rows are ordered only by DATA_OPERAZIONE descending.
			/// </summary>
			private string GetQueryMovimenti()
			{
				// Oracle DECODE maps a cash type of 'B' to BOX and any other value, null included,
				// to BAR. For recharges, TIPO 'V' yields one of two labels depending on STATO and
				// 'A' yields a third, while any other TIPO gives a null operation type.
				return
					" select " + 
					" IDOPERAZIONE, " + 
					" TIPO_OPERAZIONE, " + 
					" DATA_OPERAZIONE, " + 
					" SALDO_PRECEDENTE, " + 
					" IMPORTO, " + 
					" SALDO, " + 
					" NEGOZIO, " + 
					" TIPO_CASSA, " + 
					" CASSA, " + 
					" OPERATORE, " + 
					" RIFERIMENTO " +
					" from ( " +
					" " +
					" select " + 
					" 0 AS ORDINE_PRIMARIO, " + 
					" B.IDOPERAZIONE, " + 
					" 'INIZIALIZZAZIONE' AS TIPO_OPERAZIONE, " + 
					" B.DATA_INS AS DATA_OPERAZIONE, " + 
					" 0 AS SALDO_PRECEDENTE, " + 
					" 0 AS IMPORTO, " + 
					" 0 AS SALDO, " + 
					" N.DESCRIZIONE AS NEGOZIO, " + 
					" DECODE(B.TIPO_CASSA_INS,'B','BOX','BAR') AS TIPO_CASSA, " + 
					" B.DESC_CASSA_INS AS CASSA, " + 
					" B.DESC_OPERATORE_INS AS OPERATORE, " + 
					" '' AS RIFERIMENTO " + 
					" FROM " + 
					" B_TESSERE B, B_NEGOZI N " +
					" WHERE " + 
					" B.IDTESSERA = '%PAR_IDTESSERA%' " +
					" AND " + 
					" B.IDTIPO = '%PAR_IDTIPO%' " +
					" AND " + 
					" B.COSTO_INIT = 0 " +
					" AND " + 
					" B.ENABLED = 0 " +
					" AND " + 
					" B.IDNEGOZIO_INS = N.IDNEGOZIO " +

					" UNION ALL " +

					" select " + 
					" 1 AS ORDINE_PRIMARIO, " + 
					" B.IDOPERAZIONE, " + 
					" 'INIZIALIZZAZIONE E VENDITA' AS TIPO_OPERAZIONE, " + 
					" B.DATA_INS AS DATA_OPERAZIONE, " + 
					" 0 AS SALDO_PRECEDENTE, " + 
					" B.COSTO_TESSERA AS IMPORTO, " + 
					" 0 AS SALDO, " + 
					" N.DESCRIZIONE AS NEGOZIO, " + 
					" DECODE(B.TIPO_CASSA_INS,'B','BOX','BAR') AS TIPO_CASSA, " + 
					" B.DESC_CASSA_INS AS CASSA, " + 
					" B.DESC_OPERATORE_INS AS OPERATORE, " + 
					" '' AS RIFERIMENTO " + 
					" FROM " + 
					" B_TESSERE B, B_NEGOZI N " +
					" WHERE " + 
					" B.IDTESSERA = '%PAR_IDTESSERA%' " +
					" AND " + 
					" B.IDTIPO = '%PAR_IDTIPO%' " +
					" AND " + 
					" B.COSTO_INIT = 1 " +
					" AND " + 
					" B.ENABLED = 1 " +
					" AND " + 
					" B.IDNEGOZIO_INS = N.IDNEGOZIO " +

					" UNION ALL " +

					" select " + 
					" 2 AS ORDINE_PRIMARIO, " + 
					" B.IDOPERAZIONE, " + 
					" 'VENDITA' AS TIPO_OPERAZIONE, " + 
					" B.DATA_INS AS DATA_OPERAZIONE, " + 
					" 0 AS SALDO_PRECEDENTE, " + 
					" B.COSTO_TESSERA AS IMPORTO, " + 
					" 0 AS SALDO, " + 
					" N.DESCRIZIONE AS NEGOZIO, " + 
					" DECODE(B.TIPO_CASSA_INS,'B','BOX','BAR') AS TIPO_CASSA, " + 
					" B.DESC_CASSA_INS AS CASSA, " + 
					" B.DESC_OPERATORE_INS AS OPERATORE, " + 
					" '' AS RIFERIMENTO " + 
					" FROM " + 
					" B_TESSERE B, B_NEGOZI N " +
					" WHERE " + 
					" B.IDTESSERA = '%PAR_IDTESSERA%' " +
					" AND " + 
					" B.IDTIPO = '%PAR_IDTIPO%' " +
					" AND " + 
					" B.COSTO_INIT = 0 " +
					" AND " + 
					" B.ENABLED = 1 " +
					" AND " + 
					" B.IDNEGOZIO_INS = N.IDNEGOZIO " +

					" UNION ALL " +
					" " +
					" SELECT " +
					" 3 AS ORDINE_PRIMARIO, " +
					" T.IDOPERAZIONE, " +
					" 'TRASFERIMENTO DA ALTRA TESSERA' AS TIPO_OPERAZIONE, " +
					" T.DATA_INS AS DATA_OPERAZIONE, " +
					" T.SALDO_PREC AS SALDO_PRECEDENTE, " +
					" T.VALORE AS IMPORTO, " +
					" T.SALDO, " +
					" N.DESCRIZIONE AS NEGOZIO, " +
					" DECODE(T.TIPO_CASSA,'B','BOX','BAR') AS TIPO_CASSA, " + 
					" T.DESC_CASSA AS CASSA, " +
					" T.DESC_OPERATORE AS OPERATORE, " +
					" '' AS RIFERIMENTO " +
					" FROM " +
					" B_TRANSFER T, B_NEGOZI N " +
					" WHERE " +
					" T.IDTESSERA = '%PAR_IDTESSERA%' " +
					" AND " + 
					" T.IDTIPO = '%PAR_IDTIPO%' " +
					" AND " +
					" T.IDNEGOZIO = N.IDNEGOZIO " +
					" " +
					" UNION ALL " +
					" " +
					" SELECT " +
					" 3 AS ORDINE_PRIMARIO, " +
					" T.IDOPERAZIONE, " +
					" 'TRASFERIMENTO SU ALTRA TESSERA' AS TIPO_OPERAZIONE, " +
					" T.DATA_INS AS DATA_OPERAZIONE, " +
					" T.VALORE AS SALDO_PRECEDENTE, " +
					" T.VALORE AS IMPORTO, " +
					" 0 AS SALDO, " +
					" N.DESCRIZIONE AS NEGOZIO, " +
					" DECODE(T.TIPO_CASSA,'B','BOX','BAR') AS TIPO_CASSA, " + 
					" T.DESC_CASSA AS CASSA, " +
					" T.DESC_OPERATORE AS OPERATORE, " +
					" '' AS RIFERIMENTO " +
					" FROM " +
					" B_TRANSFER T, B_NEGOZI N " +
					" WHERE " +
					" T.TRANSFER_IDTESSERA = '%PAR_IDTESSERA%' " +
					" AND " + 
					" T.TRANSFER_IDTIPO = '%PAR_IDTIPO%' " +
					" AND " +
					" T.IDNEGOZIO = N.IDNEGOZIO " +
					" " +
					" UNION ALL " +
					"  " +
					" SELECT " +
					" 3 AS ORDINE_PRIMARIO, " +
					" R.IDOPERAZIONE, " +
					" DECODE(R.TIPO,'V',DECODE(STATO,1,'RICARICA','RICARICA ANNULLATA'),'A','STORNO RICARICA') AS TIPO_OPERAZIONE, " +
					" R.DATA_INS AS DATA_OPERAZIONE, " +
					" R.SALDO_PREC AS SALDO_PRECEDENTE, " +
					" R.VALORE AS IMPORTO, " +
					" R.SALDO, " +
					" N.DESCRIZIONE AS NEGOZIO, " +
					" DECODE(R.TIPO_CASSA,'B','BOX','BAR') AS TIPO_CASSA, " + 
					" R.DESC_CASSA AS CASSA, " +
					" R.DESC_OPERATORE AS OPERATORE, " +
					" '' AS RIFERIMENTO " +
					" FROM " +
					" B_RICARICA R, B_NEGOZI N " +
					" WHERE " +
					" R.IDTESSERA = '%PAR_IDTESSERA%' " +
					" AND " + 
					" R.IDTIPO = '%PAR_IDTIPO%' " +
					" AND " +
					" R.IDNEGOZIO = N.IDNEGOZIO " +
					"  " +
					" UNION ALL " +
					" " +
					" SELECT " +
					" 3 AS ORDINE_PRIMARIO, " +
					" U.IDUTILIZZO AS IDOPERAZIONE, " +
					" DECODE(STATO,1,'UTILIZZO','UTILIZZO ANNULLATO') AS TIPO_OPERAZIONE, " +
					" U.DATA_INS AS DATA_OPERAZIONE, " +
					" U.SALDO_PRECEDENTE AS SALDO_PRECEDENTE, " +
					" U.VALORE AS IMPORTO, " +
					" U.SALDO, " +
					" N.DESCRIZIONE AS NEGOZIO, " +
					" DECODE(U.TIPO_USO,'B','BOX','BAR') AS TIPO_CASSA, " + 
					" U.DESC_CASSA AS CASSA, " +
					" U.DESC_OPERATORE AS OPERATORE, " +
					" U.RIFERIMENTO " +
					" FROM " +
					" B_UTILIZZI U, B_NEGOZI N " +
					" WHERE " +
					" U.IDTESSERA = '%PAR_IDTESSERA%' " + 
					" AND " + 
					" U.IDTIPO = '%PAR_IDTIPO%' " +
					" AND " +
					" U.IDNEGOZIO = N.IDNEGOZIO " +
					" " +
					" " +
					" ) order by DATA_OPERAZIONE DESC"+

					"";
			}

		#endregion

		#region Static Methods

			/// <summary>
			/// Returns a search template for one table, whose (#RICERCA#) placeholder the caller
			/// replaces with a condition. B_TESSERE gives three branches that each contain the
			/// placeholder, so the condition applies to all of them. Unlike GetQueryMovimenti, rows
			/// also carry IDTESSERA and IDTIPO and have no ORDER BY.
			/// </summary>
			public static string GetQueryRicercaMovimenti(string TableName)
			{
				string cSQL = "";
				
				switch (TableName)
				{
					case "B_TESSERE":
					
						cSQL =
							" select " + 
							" 0 AS ORDINE_PRIMARIO, " + 
							" B_TESSERE.IDOPERAZIONE, " + 
							" B_TESSERE.IDTESSERA, " +
							" B_TESSERE.IDTIPO, " +
							" 'INIZIALIZZAZIONE' AS TIPO_OPERAZIONE, " + 
							" B_TESSERE.DATA_INS AS DATA_OPERAZIONE, " + 
							" 0 AS SALDO_PRECEDENTE, " + 
							" 0 AS IMPORTO, " + 
							" 0 AS SALDO, " + 
							" B_NEGOZI.DESCRIZIONE AS NEGOZIO, " + 
							" DECODE(B_TESSERE.TIPO_CASSA_INS,'B','BOX','BAR') AS TIPO_CASSA, " + 
							" B_TESSERE.DESC_CASSA_INS AS CASSA, " + 
							" B_TESSERE.DESC_OPERATORE_INS AS OPERATORE, " + 
							" '' AS RIFERIMENTO " + 
							" FROM " + 
							" B_TESSERE, B_NEGOZI " +
							" WHERE " + 
							" B_TESSERE.COSTO_INIT = 0 " +
							" AND " + 
							" B_TESSERE.ENABLED = 0 " +
							" AND " + 
							" B_TESSERE.IDNEGOZIO_INS = B_NEGOZI.IDNEGOZIO " +
							" AND " + 
							" (#RICERCA#) " +

							" UNION ALL " +

							" select " + 
							" 1 AS ORDINE_PRIMARIO, " + 
							" B_TESSERE.IDOPERAZIONE, " + 
							" B_TESSERE.IDTESSERA, " +
							" B_TESSERE.IDTIPO, " +
							" 'INIZIALIZZAZIONE E VENDITA' AS TIPO_OPERAZIONE, " + 
							" B_TESSERE.DATA_INS AS DATA_OPERAZIONE, " + 
							" 0 AS SALDO_PRECEDENTE, " + 
							" B_TESSERE.COSTO_TESSERA AS IMPORTO, " + 
							" 0 AS SALDO, " + 
							" B_NEGOZI.DESCRIZIONE AS NEGOZIO, " + 
							" DECODE(B_TESSERE.TIPO_CASSA_INS,'B','BOX','BAR') AS TIPO_CASSA, " + 
							" B_TESSERE.DESC_CASSA_INS AS CASSA, " + 
							" B_TESSERE.DESC_OPERATORE_INS AS OPERATORE, " + 
							" '' AS RIFERIMENTO " + 
							" FROM " + 
							" B_TESSERE, B_NEGOZI " +
							" WHERE " + 
							" B_TESSERE.COSTO_INIT = 1 " +
							" AND " + 
							" B_TESSERE.ENABLED = 1 " +
							" AND " + 
							" B_TESSERE.IDNEGOZIO_INS = B_NEGOZI.IDNEGOZIO " +
							" AND " + 
							" (#RICERCA#) " +

							" UNION ALL " +

							" select " + 
							" 2 AS ORDINE_PRIMARIO, " + 
							" B_TESSERE.IDOPERAZIONE, " + 
							" B_TESSERE.IDTESSERA, " +
							" B_TESSERE.IDTIPO, " +
							" 'VENDITA' AS TIPO_OPERAZIONE, " + 
							" B_TESSERE.DATA_INS AS DATA_OPERAZIONE, " + 
							" 0 AS SALDO_PRECEDENTE, " + 
							" B_TESSERE.COSTO_TESSERA AS IMPORTO, " + 
							" 0 AS SALDO, " + 
							" B_NEGOZI.DESCRIZIONE AS NEGOZIO, " + 
							" DECODE(B_TESSERE.TIPO_CASSA_INS,'B','BOX','BAR') AS TIPO_CASSA, " + 
							" B_TESSERE.DESC_CASSA_INS AS CASSA, " + 
							" B_TESSERE.DESC_OPERATORE_INS AS OPERATORE, " + 
							" '' AS RIFERIMENTO " + 
							" FROM " + 
							" B_TESSERE, B_NEGOZI " +
							" WHERE " +
							" B_TESSERE.COSTO_INIT = 0 " +
							" AND " + 
							" B_TESSERE.ENABLED = 1 " +
							" AND " + 
							" B_TESSERE.IDNEGOZIO_INS = B_NEGOZI.IDNEGOZIO " +
							" AND " + 
							" (#RICERCA#) ";

						break;
						
					case "B_RICARICA":
					
						// Recharge labels here depend on TIPO only, not also on STATO as in
						// GetQueryMovimenti.
						cSQL =
							" SELECT " +
							" 3 AS ORDINE_PRIMARIO, " +
							" B_RICARICA.IDOPERAZIONE, " +
							" B_RICARICA.IDTESSERA, " +
							" B_RICARICA.IDTIPO, " +
							" DECODE(B_RICARICA.TIPO,'V','RICARICA','A','STORNO RICARICA') AS TIPO_OPERAZIONE, " +
							" B_RICARICA.DATA_INS AS DATA_OPERAZIONE, " +
							" B_RICARICA.SALDO_PREC AS SALDO_PRECEDENTE, " +
							" B_RICARICA.VALORE AS IMPORTO, " +
							" B_RICARICA.SALDO, " +
							" B_NEGOZI.DESCRIZIONE AS NEGOZIO, " +
							" DECODE(B_RICARICA.TIPO_CASSA,'B','BOX','BAR') AS TIPO_CASSA, " + 
							" B_RICARICA.DESC_CASSA AS CASSA, " +
							" B_RICARICA.DESC_OPERATORE AS OPERATORE, " +
							" '' AS RIFERIMENTO " +
							" FROM " +
							" B_RICARICA, B_NEGOZI" +
							" WHERE " +
							" B_RICARICA.IDNEGOZIO = B_NEGOZI.IDNEGOZIO " + 
							" AND " + 
							" (#RICERCA#)";
						
						break;
						
					case "B_TRANSFER":
						
						// Only this template also carries %PAR_IDTESSERA% and %PAR_IDTIPO%, which
						// this method does not replace, so a caller must fill them as well as
						// #RICERCA#; it matches only transfers where the card is IDTESSERA.
						cSQL =
							" SELECT " +
							" 3 AS ORDINE_PRIMARIO, " +
							" B_TRANSFER.IDOPERAZIONE, " +
							" B_TRANSFER.IDTESSERA, " +
							" B_TRANSFER.IDTIPO, " +
							" 'TRASFERIMENTO' AS TIPO_OPERAZIONE, " +
							" B_TRANSFER.DATA_INS AS DATA_OPERAZIONE, " +
							" B_TRANSFER.SALDO_PREC AS SALDO_PRECEDENTE, " +
							" B_TRANSFER.VALORE AS IMPORTO, " +
							" B_TRANSFER.SALDO, " +
							" B_NEGOZI.DESCRIZIONE AS NEGOZIO, " +
							" DECODE(B_TRANSFER.TIPO_CASSA,'B','BOX','BAR') AS TIPO_CASSA, " + 
							" B_TRANSFER.DESC_CASSA AS CASSA, " +
							" B_TRANSFER.DESC_OPERATORE AS OPERATORE, " +
							" '' AS RIFERIMENTO " +
							" FROM " +
							" B_TRANSFER, B_NEGOZI " +
							" WHERE " +
							" B_TRANSFER.IDTESSERA = '%PAR_IDTESSERA%' " +
							" AND " + 
							" B_TRANSFER.IDTIPO = '%PAR_IDTIPO%' " +
							" AND " +
							" B_TRANSFER.IDNEGOZIO = B_NEGOZI.IDNEGOZIO " +
							" AND " + 
							" (#RICERCA#)";
						
						break;

					case "B_UTILIZZI":
						
						cSQL =
							" SELECT " +
							" 3 AS ORDINE_PRIMARIO, " +
							" B_UTILIZZI.IDUTILIZZO AS IDOPERAZIONE, " +
							" B_UTILIZZI.IDTESSERA, " +
							" B_UTILIZZI.IDTIPO, " +
							" DECODE(B_UTILIZZI.STATO,1,'UTILIZZO ACCORPATO','UTILIZZO ACCORPATO ANNULLATO') AS TIPO_OPERAZIONE, " +
							" B_UTILIZZI.DATA_INS AS DATA_OPERAZIONE, " +
							" B_UTILIZZI.SALDO_PRECEDENTE AS SALDO_PRECEDENTE, " +
							" B_UTILIZZI.VALORE AS IMPORTO, " +
							" B_UTILIZZI.SALDO, " +
							" B_NEGOZI.DESCRIZIONE AS NEGOZIO, " +
							" DECODE(B_UTILIZZI.TIPO_USO,'B','BOX','BAR') AS TIPO_CASSA, " + 
							" B_UTILIZZI.DESC_CASSA AS CASSA, " +
							" B_UTILIZZI.DESC_OPERATORE AS OPERATORE, " +
							" B_UTILIZZI.RIFERIMENTO " +
							" FROM " +
							" B_UTILIZZI, B_NEGOZI " +
							" WHERE " +
							" B_UTILIZZI.IDNEGOZIO = B_NEGOZI.IDNEGOZIO " +
							" AND " + 
							" (#RICERCA#)";
						
						break;

					// Any other table name, or a null one, leaves cSQL as an empty string.
					default:
						break;
				}

				return cSQL;
			}

		#endregion

		#region Notify

			private delegate void DelegateStartLoad(string cIdTessera);

			/// <summary>
			/// Forwards to LoaderEvent only when no stop is pending and a row is given, so messages
			/// without a row never reach subscribers. With no subscriber the event field is null
			/// and the invocation throws; inside StartLoad that exception is caught and ends the
			/// load.
			/// </summary>
			protected virtual void RaiseLoaderEvent(string Message, DataRow RecordLoaded)
			{
				if  ((!lStopRequest) && (RecordLoaded != null))
				{
					LoaderEvent(this,Message, RecordLoaded);
				}
			}

		#endregion
	}

	/// <summary>
	/// Signature used by LoaderEvent; it passes the sender, message and row as separate arguments
	/// rather than as a clsLoaderEvent.
	/// </summary>
	public delegate void LoaderEventHandler(object sender, string Message, DataRow RecordLoaded);

}
