/*
 * Holds one row of B_UTILIZZI together with its detail lines from B_UTILIZZI_DET, and moves it
 * between memory and the database through the connection given at construction. GetUtilizzo reads
 * a header row by id and then calls LoadDettagliUtilizzi, which builds each detail through
 * clsUtilizzoDettaglio.GetUtilizzoDettaglio. Valore is summed from those details on each read
 * rather than stored. SaveUtilizzo inserts the header when it has no id or its id is not found,
 * and otherwise updates its state and amounts. Database failures are swallowed throughout and
 * surface only as 0, false, null or a partly filled object.
 */
namespace Borsellino
{
	using System;
	using System.Collections;
	using Priradex.Data;

	/// <summary>
	/// Summary description for clsUtilizzo.
	/// </summary>
	public class clsUtilizzo
	{
		/// <summary>
		/// Zero means not yet stored. SaveUtilizzo inserts when this is not positive or when no
		/// B_UTILIZZI row has it, and then replaces it with the id returned by the insert.
		/// </summary>
		public int IdUtilizzo = 0;
		/// <summary>
		/// Filled only by GetUtilizzo; SaveUtilizzo never writes it.
		/// </summary>
		public System.DateTime DataIns;
		public string IdTessera = "";
		public int IdTipo = 0;
		public int IdNegozio = 0;
		public int Stato = 0;
		public decimal SaldoPrecedente = 0;
		public decimal Saldo = 0;
		public string TipoUso = "";
		public int IdCassa = 0;
		public int IdOperatore = 0;
		public string DescCassa = "";
		public string DescOperatore = "";
		
		/// <summary>
		/// Used by every instance query, including the detail loads.
		/// </summary>
		private IConnection Connection;

		/// <summary>
		/// Keys are 0, 1, 2 and so on in load order, assigned by LoadDettagliUtilizzi; each value
		/// is a clsUtilizzoDettaglio, which Valore and ToString cast to.
		/// </summary>
		private SortedList oDettagli;
		
		private static readonly log4net.ILog log = log4net.LogManager.GetLogger(System.Reflection.MethodBase.GetCurrentMethod().DeclaringType);
		
		public SortedList Dettagli { get { return oDettagli; } }

		public clsUtilizzo(IConnection Connection)
		{
			this.Connection = Connection;
			this.oDettagli = new SortedList();
		}

		/// <summary>
		/// Reads the next value of SEQ_IDUTILIZZO from DUAL; returns 0 when no row comes back, the
		/// value is null, or anything fails. SaveUtilizzo does not call it.
		/// </summary>
		public static int GetNewIdUtilizzo(IConnection Connection)
		{
			int iNewIdUtilizzo = 0;
			
			try
			{
				string cSQL = "select SEQ_IDUTILIZZO.nextval as IDUTILIZZO from DUAL";
				IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery(cSQL);
				if (!oRs.EOF)
				{
					if (!oRs.Fields("idutilizzo").IsNull)
						iNewIdUtilizzo = int.Parse(oRs.Fields("idutilizzo").Value.ToString());
				}
				oRs.Close();
			}
			catch
			{}
			
			return iNewIdUtilizzo;
		}

		/// <summary>
		/// Any failure reports false, so a failed lookup makes SaveUtilizzo insert rather than
		/// update.
		/// </summary>
		public static bool ExistIdUtilizzo(IConnection Connection, int IdUtilizzo)
		{
			bool lExist = false;
			
			try
			{
				string cSQL = "select * from B_UTILIZZI where IDUTILIZZO = "+IdUtilizzo.ToString();
				IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery(cSQL);
				lExist = !oRs.EOF;
				oRs.Close();
			}
			catch
			{
				lExist = false;
			}
			
			return lExist;
		}
		

		/// <summary>
		/// Summed from the details on every read; with no details it is 0, and details of 5.00 and
		/// 2.50 give 7.50.
		/// </summary>
		public decimal Valore
		{
			get
			{
				decimal decValore = 0;
				
				foreach(DictionaryEntry oKey in this.Dettagli)
				{
					clsUtilizzoDettaglio oDettaglio  = (clsUtilizzoDettaglio)oKey.Value;
					decValore += oDettaglio.Valore;
				}
				
				return decValore;
			}
		}

		/// <summary>
		/// Writes only the B_UTILIZZI header row; neither branch touches the rows in
		/// B_UTILIZZI_DET. Returns false on any exception.
		/// </summary>
		public bool SaveUtilizzo()
		{
			bool lResult = false;
			
			try
			{
				string cSQL		= "";
				bool   lAppend	= false;
				
				if (this.IdUtilizzo > 0)
				{
					
					log.Debug("clsUtilizzo.SaveUtilizzo IdUtilizzo > 0 " + this.IdUtilizzo.ToString());
					
					lAppend = !ExistIdUtilizzo(this.Connection, this.IdUtilizzo);
					
					log.Debug("clsUtilizzo.SaveUtilizzo IdUtilizzo > 0 " + this.IdUtilizzo.ToString() + " lAppend = " + lAppend.ToString());
				}
				else
				{
					lAppend = true;
					log.Debug("clsUtilizzo.SaveUtilizzo Idutilizzo = 0, lAppend = true");
				}
				
				log.Debug("clsUtilizzo.SaveUtilizzo lAppend " + lAppend.ToString());
				
				if (lAppend)
				{
					// IDUTILIZZO is not in the column list, so its value comes from the database
					// side. Decimals are rendered with ToString and a comma is swapped for a dot,
					// so under a culture that writes 12,50 the SQL receives 12.50.
					cSQL =
						" insert into B_UTILIZZI ( " +
						" IDTESSERA, " +
						" IDTIPO, " +
						" IDNEGOZIO, " +
						" STATO, " +
						" SALDO_PRECEDENTE, " +
						" VALORE, " +
						" SALDO, " +
						" TIPO_USO, " +
						" IDCASSA, " +
						" IDOPERATORE, " +
						" DESC_CASSA, " +
						" DESC_OPERATORE " +
						" ) values " +
						" (" +
						"'"+this.IdTessera.Replace("'","''")+"'" +"," +
						this.IdTipo.ToString()+","+
						this.IdNegozio.ToString()+","+
						this.Stato.ToString()+","+
						this.SaldoPrecedente.ToString().Replace(",",".")+","+
						this.Valore.ToString().Replace(",",".")+","+
						this.Saldo.ToString().Replace(",",".")+","+
						"'"+this.TipoUso.Replace("'","''")+"'" +"," +
						this.IdCassa.ToString()+","+
						this.IdOperatore.ToString()+","+
						"'"+this.DescCassa.Replace("'","''")+"'" +"," +
						"'"+this.DescOperatore.Replace("'","''")+"'" +
						")";
					
					log.Debug("clsUtilizzo.SaveUtilizzo APPEND " + cSQL);
					
					// The connection's result for IDUTILIZZO is parsed as the new id, and the
					// insert counts as successful only when that id is positive.
					this.IdUtilizzo = int.Parse(Connection.ExecuteNonQuery(cSQL, "IDUTILIZZO", false).ToString());
					
					log.Debug("clsUtilizzo.SaveUtilizzo APPEND IdUtilizzo = " + this.IdUtilizzo.ToString());
					
					lResult = (this.IdUtilizzo > 0);
				}
				else
				{
					log.Debug("clsUtilizzo.SaveUtilizzo UPDATE");
					
					// Changes only STATO and the three amounts; the card, shop, till and operator
					// columns keep their stored values.
					cSQL =
						"update B_UTILIZZI " +

						" set " +

						" STATO = " + this.Stato.ToString() +","+
						" SALDO_PRECEDENTE = " + this.SaldoPrecedente.ToString().Replace(",",".") +","+
						" VALORE = " + this.Valore.ToString().Replace(",",".") +","+
						" SALDO = " + this.Saldo.ToString().Replace(",",".") +

						" where IDUTILIZZO = " + this.IdUtilizzo.ToString();
					
					log.Debug("clsUtilizzo.SaveUtilizzo UPDATE cSQ = " + cSQL);
					
					Connection.ExecuteNonQuery(cSQL, false);
					
					log.Debug("clsUtilizzo.SaveUtilizzo UPDATE fine");
					
					// Success here means the statement ran without throwing, even if no row
					// matched.
					lResult = true;
				}
			}
			catch(Exception)
			{
				lResult = false;
			}
			
			return lResult;
		}

		/// <summary>
		/// Returns null when no row matches, when its IDUTILIZZO is null, or when the query fails.
		/// A parse error after the object is created leaves it partly filled, and it is still
		/// returned. Null columns keep the field defaults.
		/// </summary>
		public static clsUtilizzo GetUtilizzo(IConnection Connection, int IdUtilizzo)
		{
			clsUtilizzo oUtilizzo = null;
			
			try
			{
				string cSQL = "select * from B_UTILIZZI where IDUTILIZZO = "+IdUtilizzo.ToString();
				IRecordSet oRs = (IRecordSet)Connection.ExecuteQuery(cSQL);
				if (!oRs.EOF)
				{
					if (!oRs.Fields("idutilizzo").IsNull)
					{
						oUtilizzo = new clsUtilizzo(Connection);
						oUtilizzo.IdUtilizzo = int.Parse(oRs.Fields("idutilizzo").Value.ToString());
						
						if (!oRs.Fields("idtessera").IsNull)
							oUtilizzo.IdTessera = oRs.Fields("idtessera").Value.ToString();
						if (!oRs.Fields("idtipo").IsNull)
							oUtilizzo.IdTipo = int.Parse(oRs.Fields("idtipo").Value.ToString());
						if (!oRs.Fields("data_ins").IsNull)
							oUtilizzo.DataIns = System.DateTime.Parse(oRs.Fields("data_ins").Value.ToString());
						if (!oRs.Fields("idnegozio").IsNull)
							oUtilizzo.IdNegozio = int.Parse(oRs.Fields("idnegozio").Value.ToString());
						if (!oRs.Fields("stato").IsNull)
							oUtilizzo.Stato = int.Parse(oRs.Fields("stato").Value.ToString());
						if (!oRs.Fields("saldo_precedente").IsNull)
							oUtilizzo.SaldoPrecedente = decimal.Parse(oRs.Fields("saldo_precedente").Value.ToString());
						if (!oRs.Fields("saldo").IsNull)
							oUtilizzo.Saldo = decimal.Parse(oRs.Fields("saldo").Value.ToString());
						if (!oRs.Fields("tipo_uso").IsNull)
							oUtilizzo.TipoUso = oRs.Fields("tipo_uso").Value.ToString();
						if (!oRs.Fields("idcassa").IsNull)
							oUtilizzo.IdCassa = int.Parse(oRs.Fields("idcassa").Value.ToString());
						if (!oRs.Fields("idoperatore").IsNull)
							oUtilizzo.IdOperatore = int.Parse(oRs.Fields("idoperatore").Value.ToString());
						if (!oRs.Fields("desc_cassa").IsNull)
							oUtilizzo.DescCassa = oRs.Fields("desc_cassa").Value.ToString();
						if (!oRs.Fields("desc_operatore").IsNull)
							oUtilizzo.DescOperatore = oRs.Fields("desc_operatore").Value.ToString();
						
						// Details are loaded only after IdUtilizzo is set, because their query
						// filters on it.
						oUtilizzo.LoadDettagliUtilizzi();
					}
				}
				oRs.Close();
			}
			catch
			{}
			
			return oUtilizzo;
		}

		public void LoadDettagliUtilizzi()
		{
			// The list is replaced first, so a failure midway leaves only the details read so far,
			// possibly none.
			this.oDettagli = new SortedList();
			
			try
			{
				string cSQL = "select * from B_UTILIZZI_DET where IDUTILIZZO = " + this.IdUtilizzo.ToString() + " order by IDOPERAZIONE";
				IRecordSet oRs = (IRecordSet)this.Connection.ExecuteQuery(cSQL);
				while (!oRs.EOF)
				{
					// Each detail is fetched separately by its IDOPERAZIONE, which costs one extra
					// query per row.
					clsUtilizzoDettaglio oDettaglio = clsUtilizzoDettaglio.GetUtilizzoDettaglio(this.Connection, int.Parse(oRs.Fields("idoperazione").Value.ToString()));
					// Count gives keys 0, 1, 2 and so on, and SortedList keeps them in the
					// IDOPERAZIONE order of the query.
					oDettagli.Add(this.oDettagli.Count, oDettaglio);
					oRs.MoveNext();
				}
				oRs.Close();
			}
			catch
			{}
		}
		
		/// <summary>
		/// Builds a one-line dump of every field, listing each detail as [key] text. A failure
		/// while listing details keeps the header text, while any earlier failure returns NULL.
		/// </summary>
		public override string ToString()
		{
			string cStr = "";
			
			try
			{
				cStr = "IdUtilizzo "+this.IdUtilizzo.ToString();
				cStr+= " IdTessera "+this.IdTessera;
				cStr+= " IdTipo "+this.IdTipo.ToString();
				cStr+= " Saldoprecedente "+this.SaldoPrecedente.ToString();
				cStr+= " Valore "+this.Valore.ToString();
				cStr+= " Saldo "+this.Saldo.ToString();
				cStr+= " Stato "+this.Stato.ToString();
				cStr+= " TipoUso "+this.TipoUso;
				cStr+= " IdNegozio "+this.IdNegozio.ToString();
				cStr+= " IdCassa "+this.IdCassa.ToString();
				cStr+= " IdOperatore "+this.IdOperatore.ToString();
				cStr+= " DescCassa "+this.DescCassa;
				cStr+= " DescOperatore "+this.DescOperatore;

				if (this.oDettagli == null)
					cStr += " Dettagli = null";
				else
				{
					cStr+=" Dettagli Count = "+this.oDettagli.Count.ToString();
					try
					{
						if (this.oDettagli.Count > 0)
						{
							cStr+="{";
							foreach(DictionaryEntry oItem in this.oDettagli)
							{
								clsUtilizzoDettaglio oDettaglio = (clsUtilizzoDettaglio)oItem.Value;
								cStr+=" ["+oItem.Key.ToString().Trim()+"] "+oDettaglio.ToString()+",";
							}
							cStr+="}";
						}
					}
					catch
					{}
				}
				
			}
			catch
			{
				cStr = "NULL";
			}
			
			return cStr;
		}
	}
}
