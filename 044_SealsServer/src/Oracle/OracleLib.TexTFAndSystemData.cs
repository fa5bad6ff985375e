/*
 * Reads the data needed to issue a seal for a ticket sale from Oracle and fills a cTicket with it.
 * It also reads system settings: smart cards with their PIN and PUK, the socket address, the
 * system code, enabled clients, and the database clock. getTexTFSellData builds a ticket linked to
 * a subscription row and then runs the TF seal and LTA steps. getLtaTicketData builds a ticket
 * with its price and VAT figures, and _revertVoidTicket turns an issued ticket into its annulment
 * record. The ticket readers query through the conn passed in, while the settings readers, every
 * getSysdate overload and the TF seal step use the connWtic field. Each method returns false on
 * failure and reports the reason through the ref errorMessage/errorCode pair, which is often
 * filled by the helper that failed.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using System.Text;
using Priradex.Data.oracle;
using SIAELib.SmartCardLibrary;
using Priradex.Data;
using System.Security.Cryptography;
using System.Data;
using SealsServer.Models;
using System.Dynamic;
using log4net;

namespace SealsServer.Oracle
{
	public partial class OracleLib
	{

		/// <summary>
		/// Fills ticket from sale idvend paired with the smart_tessere row for idtex and
		/// codiceAbbonamento. smart_tessere is tied to the other tables only through its own two
		/// filters, so each matching row pairs with the sale. After the row loop the steps run in a
		/// fixed order: Prestampa, TF = 1, the TF seal data read by IdVendTF on connWtic, then the
		/// four LTA steps with VerificaDatiLTA last.
		/// </summary>
		public bool getTexTFSellData(CConnectionOracle conn, long idvend, long idtex, string codiceAbbonamento, cTicket ticket, ref string errorMessage, ref int errorCode)
		{
			// Outputs are reset so a true return leaves no stale message; a failing helper writes
			// its own values through the same refs.
			errorMessage = "";
			errorCode = 0;

			StringBuilder sqlb = new StringBuilder();
			// rateo and iva_rateo are scaled by 100 so the later int.Parse gets a whole number,
			// e.g. 12.5 becomes 1250. A fractional result would make int.Parse throw and end in
			// the catch. The fine_validita test keeps tickets whose validity ends in the future or
			// has no end.
			sqlb.Append(" select")
				.Append(" v.idvend,")
				.Append(" v.idcalend,")
				.Append(" v.tipo,")
				.Append(" v.idposto,")
				.Append(" v.prevenduto,")
				.Append(" v.valuta,")
				.Append(" sysdate as DataEmi,")
				.Append(" c.data_ora as DataOra,")
				.Append(" to_char(v.data_emi, 'yyyymmdd') as data_emi,")
				.Append(" to_char(v.data_emi, 'hh24mi') as ora_emi,")
				.Append(" to_char(c.data_ora, 'yyyymmdd') as data_evento,")
				.Append(" to_char(c.data_ora, 'hh24mi') as ora_evento,")
				.Append(" to_char(sysdate, 'YYYY_MM_DD') as logfiledate,")
				.Append(" c.te,")
				.Append(" c.si,")
				.Append(" c.organizzatore,")
				.Append(" p.descrizione as TitoloFilm,")
				.Append(" s.codice_locale,")
				.Append(" s.odp,")
				.Append(" s.idsala,")
				.Append(" s.nposti,")
				.Append(" t.tipo_titolo,")
				.Append(" b.idbiglietto,")
				.Append(" st.idvend as idvendTF,")
				.Append(" st.numero_eventi,")
				.Append(" st.rateo * 100 as rateo,")
				.Append(" st.iva_rateo * 100 as iva_rateo,")
				.Append(" st.cf_organizzatore,")
				.Append(" st.codice_abbonamento,")
				.Append(" st.num_prog_abb")
				.Append(" from vendite v, smart_tessere st, calendario c, pacchetto p, sale s, biglietto b, tipo_biglietto t")
				.Append(" where")
				.Append(" v.idcalend = c. idcalend")
				.Append(" and")
				// solo 00 e -1
				.Append(" c.modifica between -1 and 0")
				.Append(" and")
				.Append(" c.idpacchetto = p.idpacchetto")
				.Append(" and")
				.Append(" p.progr = 1")
				.Append(" and")
				.Append(" c.idsala = s.idsala")
				.Append(" and")
				.Append(" v.idbiglietto = b.idbiglietto")
				.Append(" and")
				.Append(" b.idtipobigl = t.idtipobigl")
				.Append(" and")
				.Append(" (b.fine_validita >  sysdate or fine_validita is null)")
				.Append(" and")
				.Append(" v.idvend = :idvend")
				.Append(" and")
				.Append(" st.idtex = :idtex")
				.Append(" and")
				.Append(" st.codice_abbonamento = :codice_abbonamento");

			string sql = sqlb.ToString();
			clsParameters pr = null;
			CRecordSetOracle rs = null;

			bool flag = false;

			try
			{
				// The three named bind variables match the :idvend, :idtex and :codice_abbonamento
				// placeholders of the query.
				pr = new clsParameters(":idvend", idvend);
				pr.Add(new clsParameter(":idtex", idtex));
				pr.Add(new clsParameter(":codice_abbonamento", codiceAbbonamento));

				rs = (CRecordSetOracle)conn.ExecuteQuery(sql, pr);

				// With no matching row, the recordset is closed and -70 is returned before any
				// ticket field is touched.
				if (rs.EOF)
				{
					rs.Close();
					errorMessage = "No Ticket, from IdVend, idTex, Codice Abbonamento, ";
					errorCode = -70;
					return false;
				}

				// Each row overwrites the same ticket fields, so with several rows the last one
				// decides the values. That includes IdVendTF, which the TF seal step uses later.
				while (!rs.EOF)
				{
					ticket.IdVend = idvend;
					ticket.IdCalend = int.Parse(rs.Fields("idcalend").Value.ToString());
					ticket.IdPosto = rs.Fields("idposto").Value.ToString();
					ticket.TipoEvento = rs.Fields("te").Value.ToString();
					ticket.SpettacoloIntrattenimento = rs.Fields("si").Value.ToString();
					// The helpers hand back their value through a setter lambda, and a false
					// result ends the method with the helper's message and code.
					if (!GetValuta(conn, value => ticket.Valuta = value, ref errorMessage, ref errorCode))
					{
						return false;
					}
					ticket.CFOrganizzatore = rs.Fields("organizzatore").Value.ToString();
					if (!GetImponibilePerImpostaIntrattenimenti(conn, value => ticket.ImponibilePerImpostaIntrattenimenti = value, ref errorMessage, ref errorCode))
					{
						return false;
					}
					// Fixed flags for this path; IvaPreassolta is "B" here and "N" in
					// getLtaTicketData.
					ticket.TitoloAbbonamento = "T";
					ticket.IvaPreassolta = "B";
					ticket.AnnullamentoTitolo = " ";
					ticket.NumProgRifAnnullati = 0;
					// DataEmi is the database sysdate, so emission date and time come from the
					// server clock at query time, not from the sale's data_emi. A time of 9:05 is
					// formatted as "0905".
					ticket.DataOraEmissioneAnnullamentoTitolo = DateTime.Parse(rs.Fields("DataEmi").Value.ToString());
					ticket.DataEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyyMMdd");
					ticket.OraEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("HHmm");
					ticket.DataOraEvento = DateTime.Parse(rs.Fields("DataOra").Value.ToString());
					ticket.DataEvento = ticket.DataOraEvento.Value.ToString("yyyyMMdd");
					ticket.OraEvento = ticket.DataOraEvento.Value.ToString("HHmm");
					ticket.LogFileDate = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyy_MM_dd");
					ticket.CodiceLocale = rs.Fields("codice_locale").Value.ToString();
					ticket.OrdineDiPosto = rs.Fields("odp").Value.ToString();
					ticket.TipoTitolo = rs.Fields("tipo_titolo").Value.ToString();
					ticket.IdSala = int.Parse(rs.Fields("idsala").Value.ToString());
					ticket.IdBiglietto = int.Parse(rs.Fields("idbiglietto").Value.ToString());
					// Blank fillers of fixed width: 30 spaces for the reason code, and later 8 and
					// 3 spaces for the annulment fields.
					ticket.CausaleOmaggioRiduzioneTitolo = new string(' ', 30);
					ticket.TitoloEvento = rs.Fields("titolofilm").Value.ToString();
					if (!GetCodiceRichiedenteEmissioneSigillo(conn, value => ticket.CodiceRichiedenteEmissioneSigillo = value, ticket.IdVend, ref errorMessage, ref errorCode))
					{
						return false;
					}

					// idvendTF is the sale id stored on the smart_tessere row, which is different
					// from idvend.
					ticket.IdVendTF = long.Parse(rs.Fields("IdVendTF").Value.ToString());
					ticket.NumeroEventiAbilitati = int.Parse(rs.Fields("numero_eventi").Value.ToString());
					// These parses expect integers, which the *100 scaling in the query is meant
					// to give; any other text throws.
					ticket.CorrispettivoFigurativoTitoloAbbonamento = int.Parse(rs.Fields("rateo").Value.ToString());
					ticket.IVAFigurativa = int.Parse(rs.Fields("iva_rateo").Value.ToString());
					// forzo prevendita
					ticket.CorrispettivoPrevendita = 0;
					ticket.IVARelativaPrevendita = 0;
					ticket.CodiceFiscaleOrganizzatore = rs.Fields("cf_organizzatore").Value.ToString();
					ticket.CodiceAbbonamentoFigurativo = rs.Fields("codice_abbonamento").Value.ToString();
					ticket.NumeroProgressivoAbbonamentoFigurativo = int.Parse(rs.Fields("num_prog_abb").Value.ToString());
					ticket.CodiceCartaOriginaleAnnullato = new string(' ', 8);
					ticket.CausaleAnnullamento = new string(' ', 3);
					ticket.CapienzaSettore = int.Parse(rs.Fields("nposti").Value.ToString());

					// An order-of-seat code of "00" on the hall means the real order comes from
					// the seat. It is looked up by hall and seat, and the sector capacity is then
					// read for that order. A capacity of 0 also fails, even when the helper
					// returned true, in which case the message is whatever the helper left.
					if (ticket.OrdineDiPosto.Equals("00"))
					{
						if (!GetOrdineDiPosto(conn, value => ticket.OrdineDiPosto = value, ticket.IdSala, ticket.IdPosto, ref errorMessage, ref errorCode))
						{
							return false;
						}
						if (!GetCapienzaSettore(conn, value => ticket.CapienzaSettore = value, ticket.IdSala, ticket.OrdineDiPosto, ref errorMessage, ref errorCode)
							|| ticket.CapienzaSettore == 0)
						{
							// errore duro
							return false;
						}
					}

					// GetPrestazioniComplementari receives the whole ticket and is called once per
					// row.
					if (!GetPrestazioniComplementari(conn, ticket, ticket.IdVend, ref errorMessage, ref errorCode))
					{
						return false;
					}

					rs.MoveNext();
				}

				// Closed before the follow-up helpers, which run their own queries.
				rs.Close();

				if (!GetPrestampa(conn, value => ticket.Prestampa = value, ticket.IdVend, ref errorMessage, ref errorCode))
				{
					return false;
				}

				// TF is set to 1 before getDatiSigilloTF is called.
				ticket.TF = 1;
				if (!getDatiSigilloTF(connWtic, ticket, ticket.IdVendTF, ref errorMessage, ref errorCode))
				{
					return false;
				}

				// The LTA steps run in this order, with VerificaDatiLTA last so it sees everything
				// the three before it set; any false stops the chain.
				if (!ImpostaDatiLTA(conn, ticket, ref errorMessage, ref errorCode))
				{
					return false;
				}

				if (!GetDatiAperturaAccessiLTA(conn, ticket, ticket.IdVend, ref errorMessage, ref errorCode))
				{
					return false;
				}

				if (!GetDatiSupportoIndentificazioneLTA(conn, ticket, ticket.IdVend, ref errorMessage, ref errorCode))
				{
					return false;
				}

				if (!VerificaDatiLTA(conn, ticket, ref errorMessage, ref errorCode))
				{
					return false;
				}

				return true;
			}
			catch (Exception ex)
			{
				// On an exception only errorMessage is set; errorCode keeps 0 or whatever a helper
				// last wrote.
				errorMessage = ex.Message;
				flag = false;
			}
			return flag;
		}

		/// <summary>
		/// Turns an issued ticket into its annulment record. The progressive number and card code
		/// move into the annulment fields before the originals are cleared, so the order matters.
		/// For example, NumProgTitolo 57 becomes NumProgRifAnnullati 57 and NumProgTitolo 0. The
		/// seal and log string are cleared for the new emission.
		/// </summary>
		public bool _revertVoidTicket(CConnectionOracle conn, cTicket ticket, ref string err_message, ref int err_code)
		{
			try
			{
				ticket.AnnullamentoTitolo = "A";
				ticket.NumProgRifAnnullati = ticket.NumProgTitolo;
				ticket.NumProgTitolo = 0;
				ticket.CodiceCartaOriginaleAnnullato = ticket.CodiceCarta;
				ticket.CodiceCarta = "";
				ticket.Sigillo = "";

				// The new emission time comes from the database clock through connWtic, not
				// through conn; the date, time and log-file strings below are all derived from it.
				if (!getSysdate(value => ticket.DataOraEmissioneAnnullamentoTitolo = value, ref err_message, ref err_code))
				{
					return false;
				}

				ticket.DataEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyyMMdd");
				ticket.OraEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("HHmm");
				ticket.LogFileDate = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyy_MM_dd");
				ticket.LogString = "";

				// The annulment reason is read per sale; exceptions set only err_message.
				if (!GetCausaleAnnullamento(conn, value => ticket.CausaleAnnullamento = value, ticket.IdVend, ref err_message, ref err_code))
				{
					return false;
				}
			}
			catch (Exception ex)
			{
				err_message = ex.Message;
				return false;
			}
			return true;
		}

		/// <summary>
		/// Fills ticket for sale idvend with its price and VAT values. It follows the same shape as
		/// getTexTFSellData but has no subscription row, and it stops after Prestampa with no TF or
		/// LTA steps. Returns -70 when the sale does not match.
		/// </summary>
		public bool getLtaTicketData(CConnectionOracle conn, long idvend, cTicket ticket, ref string errorMessage, ref int errorCode)
		{
			errorMessage = "";
			errorCode = 0;

			StringBuilder sqlb = new StringBuilder();
			// Money columns are multiplied by 100 for integer parsing. supplemento picks the fee
			// by sale type: 'V' takes dir_prev, 'K' or 'I' take dir_internet, 'P' takes dir_pren,
			// and any other type falls back to dir_prev. For example, tipo 'K' with dir_internet
			// 1.5 gives 150.
			sqlb.Append(" select")
				.Append(" v.idvend,")
				.Append(" v.idcalend,")
				.Append(" v.tipo,")
				.Append(" v.idposto,")
				.Append(" v.prevenduto,")
				.Append(" v.valuta,")
				.Append(" sysdate as DataEmi,")
				.Append(" c.data_ora as DataOra,")
				.Append(" to_char(v.data_emi, 'yyyymmdd') as data_emi,")
				.Append(" to_char(v.data_emi, 'hh24mi') as ora_emi,")
				.Append(" to_char(c.data_ora, 'yyyymmdd') as data_evento,")
				.Append(" to_char(c.data_ora, 'hh24mi') as ora_evento,")
				.Append(" to_char(sysdate, 'YYYY_MM_DD') as logfiledate,")
				.Append(" c.te,")
				.Append(" c.si,")
				.Append(" c.organizzatore,")
				.Append(" p.descrizione as TitoloFilm,")
				.Append(" s.codice_locale,")
				.Append(" s.odp,")
				.Append(" s.idsala,")
				.Append(" s.nposti,")
				.Append(" t.tipo_titolo,")
				.Append(" b.idbiglietto,")
				.Append(" b.prezzo_lordo*100 as prezzo_lordo,")
				.Append(" round(b.iva, 2)*100 as iva,")
				.Append(" b.dir_prev*100 as dir_prev,")
				.Append(" b.dir_pren*100 as dir_pren,")
				.Append(" b.dir_internet*100 as dir_internet,")
				.Append(" decode(v.tipo, 'V', dir_prev*100, 'K', dir_internet*100, 'I', dir_internet*100, 'P', dir_pren*100, dir_prev*100) as supplemento")
				.Append(" from vendite v, calendario c, pacchetto p, sale s, biglietto b, tipo_biglietto t")
				.Append(" where")
				.Append(" v.idcalend = c. idcalend")
				.Append(" and")
				.Append(" c.idpacchetto = p.idpacchetto")
				.Append(" and")
				.Append(" p.progr = 1")
				.Append(" and")
				.Append(" c.idsala = s.idsala")
				.Append(" and")
				.Append(" v.idbiglietto = b.idbiglietto")
				.Append(" and")
				.Append(" b.idtipobigl = t.idtipobigl")
				.Append(" and")
				.Append(" (b.fine_validita >  sysdate or fine_validita is null)")
				.Append(" and")
				.Append(" v.idvend = :idvend");

			string sql = sqlb.ToString();
			clsParameters pr = null;
			CRecordSetOracle rs = null;

			bool flag = false;

			try
			{
				pr = new clsParameters(":idvend", idvend);

				rs = (CRecordSetOracle)conn.ExecuteQuery(sql, pr);

				if (rs.EOF)
				{
					rs.Close();
					errorMessage = "No Ticket, from IdVend";
					errorCode = -70;
					return false;
				}

				while (!rs.EOF)
				{
					ticket.IdVend = idvend;
					ticket.IdCalend = int.Parse(rs.Fields("idcalend").Value.ToString());
					ticket.IdPosto = rs.Fields("idposto").Value.ToString();
					ticket.TipoEvento = rs.Fields("te").Value.ToString();
					ticket.SpettacoloIntrattenimento = rs.Fields("si").Value.ToString();
					if (!GetValuta(conn, value => ticket.Valuta = value, ref errorMessage, ref errorCode))
					{
						return false;
					}
					ticket.CFOrganizzatore = rs.Fields("organizzatore").Value.ToString();
					if (!GetImponibilePerImpostaIntrattenimenti(conn, value => ticket.ImponibilePerImpostaIntrattenimenti = value, ref errorMessage, ref errorCode))
					{
						return false;
					}

					ticket.TitoloAbbonamento = "T";
					ticket.IvaPreassolta = "N";
					ticket.AnnullamentoTitolo = " ";
					ticket.NumProgRifAnnullati = 0;
					ticket.DataOraEmissioneAnnullamentoTitolo = DateTime.Parse(rs.Fields("DataEmi").Value.ToString());
					ticket.DataEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyyMMdd");
					ticket.OraEmissione = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("HHmm");
					ticket.DataOraEvento = DateTime.Parse(rs.Fields("DataOra").Value.ToString());
					ticket.DataEvento = ticket.DataOraEvento.Value.ToString("yyyyMMdd");
					ticket.OraEvento = ticket.DataOraEvento.Value.ToString("HHmm");
					ticket.LogFileDate = ticket.DataOraEmissioneAnnullamentoTitolo.ToString("yyyy_MM_dd");
					ticket.CodiceLocale = rs.Fields("codice_locale").Value.ToString();
					ticket.OrdineDiPosto = rs.Fields("odp").Value.ToString();
					ticket.TipoTitolo = rs.Fields("tipo_titolo").Value.ToString();
					ticket.IdSala = int.Parse(rs.Fields("idsala").Value.ToString());
					ticket.CausaleOmaggioRiduzioneTitolo = new string(' ', 30);
					ticket.TitoloEvento = rs.Fields("titolofilm").Value.ToString();
					if (!GetCodiceRichiedenteEmissioneSigillo(conn, value => ticket.CodiceRichiedenteEmissioneSigillo = value, ticket.IdVend, ref errorMessage, ref errorCode))
					{
						return false;
					}
					ticket.CorrispettivoPerTitoloAbbonamento = int.Parse(rs.Fields("prezzo_lordo").Value.ToString());
					// For "S" events the ticket VAT comes straight from the biglietto row. The
					// presale VAT is taken out of the fee at a fixed 10 percent unless TipoEvento
					// is "71", where IVARelativaPrevendita is left as it was. For example, a fee
					// of 110 gives 110 - 11000/110.0 = 10.
					if (ticket.SpettacoloIntrattenimento.Equals("S"))
					{
						ticket.CorrispettivoPrevendita = int.Parse(rs.Fields("supplemento").Value.ToString());
						ticket.IVARelativaImportoTitolo = int.Parse(rs.Fields("iva").Value.ToString());

						if (!ticket.TipoEvento.Equals("71"))
							ticket.IVARelativaPrevendita = (int)Math.Round(ticket.CorrispettivoPrevendita - ticket.CorrispettivoPrevendita * 100 / (100 + 10.0));
					}
					else
					{
						// prendo iva da tabella 
						ticket.IdBiglietto = int.Parse(rs.Fields("idbiglietto").Value.ToString());
						// The VAT rate comes from the calendar entry; a rate of 0 falls back to
						// the default for the event type. The rate then goes to
						// GetImpostaIntrattenimenti, which returns the divisor used below.
						double IvaIntrattenimento = 0;
						if (!getIvaIntrattenimento(conn, value => IvaIntrattenimento = value, ticket.IdCalend, ref errorMessage, ref errorCode))
						{
							return false;
						}
						if (IvaIntrattenimento == 0)
						{
							if (!GetIvaDefault(conn, value => IvaIntrattenimento = value, ticket.TipoEvento, ref errorMessage, ref errorCode))
							{
								return false;
							}
						}
						double ImpostaSugliIntrattenimenti = 0;
						if (!GetImpostaIntrattenimenti(conn, value => ImpostaSugliIntrattenimenti = value, ticket.TipoEvento, IvaIntrattenimento, ref errorMessage, ref errorCode))
						{
							return false;
						}
						ticket.CorrispettivoPrevendita = int.Parse(rs.Fields("supplemento").Value.ToString());
						// Price and fee are each divided by the divisor and rounded, and the
						// taxable base is their sum; this overwrites the value
						// GetImponibilePerImpostaIntrattenimenti set earlier. With a divisor of
						// 1.22, a price of 1220 and a fee of 122 give x = 1000 and y = 100, so the
						// base is 1100. With a rate of 22, the VAT is 220 on the price and 22 on
						// the fee.
						double x = Math.Round(ticket.CorrispettivoPerTitoloAbbonamento / ImpostaSugliIntrattenimenti);
						double y = Math.Round(ticket.CorrispettivoPrevendita / ImpostaSugliIntrattenimenti);
						ticket.ImponibilePerImpostaIntrattenimenti = (int)x + (int)y;
						ticket.IVARelativaImportoTitolo = (int)Math.Round(x * IvaIntrattenimento / 100);
						ticket.IVARelativaPrevendita = (int)Math.Round(y * IvaIntrattenimento / 100);
					}

					ticket.CodiceCartaOriginaleAnnullato = new string(' ', 8);
					ticket.CausaleAnnullamento = new string(' ', 3);

					// Unlike the TF path, capacity is taken from nposti between the two "00"
					// checks. When the seat lookup replaces "00" with another order, the capacity
					// lookup is skipped and nposti stays.
					if (ticket.OrdineDiPosto.Equals("00"))
						if (!GetOrdineDiPosto(conn, value => ticket.OrdineDiPosto = value, ticket.IdSala, ticket.IdPosto, ref errorMessage, ref errorCode))
						{
							return false;
						}

					ticket.CapienzaSettore = int.Parse(rs.Fields("nposti").Value.ToString());
					if (ticket.OrdineDiPosto.Equals("00"))
						if (!GetCapienzaSettore(conn, value => ticket.CapienzaSettore = value, ticket.IdSala, ticket.OrdineDiPosto, ref errorMessage, ref errorCode) || ticket.CapienzaSettore == 0)
						{
							return false;
						}

					if (!GetPrestazioniComplementari(conn, ticket, ticket.IdVend, ref errorMessage, ref errorCode))
					{
						return false;
					}

					rs.MoveNext();
				}

				rs.Close();

				// Prestampa is read after the recordset is closed; a true return means all per-row
				// helpers and this lookup succeeded.
				if (!GetPrestampa(conn, value => ticket.Prestampa = value, ticket.IdVend, ref errorMessage, ref errorCode))
				{
					return false;
				}

				return true;
			}
			catch (Exception ex)
			{
				errorMessage = ex.Message;
				flag = false;
			}
			return flag;
		}

		/// <summary>
		/// Appends one SmartCard per row to the caller's list, with PIN and PUK from smart_code.
		/// Only cards whose system code appears in smart_cs are returned, in idcard order. On an
		/// exception the cards already added stay in the list, only errorMessage is set, and the
		/// method returns false.
		/// </summary>
		public bool loadSmartCards(List<SmartCard> smartCards, ref string errorMessage, ref int errorCode)
		{

			StringBuilder sqlb = new StringBuilder();
			sqlb.Append(" select")
				.Append(" rownum as numRiga,")
				.Append(" sc.idcard,")
				.Append(" sc.codice_sistema,")
				.Append(" sc.nome_firmatario,")
				.Append(" sc.cognome_firmatario,")
				.Append(" sc.cf_firmatario,")
				.Append(" sc.locazione,")
				.Append(" sc.email_titolare,")
				.Append(" sc.email_siae,")
				.Append(" sc.titolare,")
				.Append(" sc.cf_titolare,")
				.Append(" sc.ri_titolare,")
				.Append(" sc.nazione,")
				.Append(" sc.nr_proto,")
				.Append(" sc.data_approvazione,")
				.Append(" sc.rappr_legale,")
				.Append(" sc.version,")
				.Append(" sc.sn_card,")
				.Append(" sc.enabled,")
				.Append(" sm.pin,")
				.Append(" sm.puk")
				.Append(" from smart_card sc, smart_code sm, smart_cs cs")
				.Append(" where")
				.Append(" sc.idcard = sm.idcard")
				.Append(" and")
				.Append(" sc.codice_sistema = cs.codice_sistema")
				.Append(" order by sc.idcard asc");

			string sql = sqlb.ToString();
			try
			{
				CRecordSetOracle rs = (CRecordSetOracle)connWtic.ExecuteQuery(sql);

				while (!rs.EOF)
				{
					var sc = new SmartCard();
					sc.smartCode = new cSmartCode();
					sc.Idcard = int.Parse(rs.Fields("idcard").Value.ToString());
					sc.CodiceSistema = rs.Fields("codice_sistema").Value.ToString();
					sc.NomeFirmatario = rs.Fields("nome_firmatario").Value.ToString();
					sc.CognomeFirmatario = rs.Fields("cognome_firmatario").Value.ToString();
					sc.CfFirmatario = rs.Fields("cf_firmatario").Value.ToString();
					sc.Locazione = rs.Fields("locazione").Value.ToString();
					sc.EmailTitolare = rs.Fields("email_titolare").Value.ToString();
					sc.EmailSiae = rs.Fields("email_siae").Value.ToString();
					sc.Titolare = rs.Fields("titolare").Value.ToString();
					sc.CfTitolare = rs.Fields("cf_titolare").Value.ToString();
					sc.RiTitolare = rs.Fields("ri_titolare").Value.ToString();
					sc.Nazione = rs.Fields("nazione").Value.ToString();
					sc.NrProto = rs.Fields("nr_proto").Value.ToString();
					// A data_approvazione value that DateTime.Parse cannot read aborts the whole
					// load through the catch.
					sc.DataApprovazione = DateTime.Parse(rs.Fields("data_approvazione").Value.ToString());
					sc.RapprLegale = rs.Fields("rappr_legale").Value.ToString();
					sc.Version = rs.Fields("version").Value.ToString();
					sc.SnCard = rs.Fields("sn_card").Value.ToString();
					sc.Enabled = int.Parse(rs.Fields("enabled").Value.ToString());
					sc.smartCode.Idcard = int.Parse(rs.Fields("idcard").Value.ToString());
					sc.smartCode.Pin = rs.Fields("pin").Value.ToString();
					sc.smartCode.Puk = rs.Fields("puk").Value.ToString();
					smartCards.Add(sc);
					rs.MoveNext();
				}
				rs.Close();
				return true;
			}
			catch (Exception ex)
			{
				errorMessage = ex.Message;
				return false;
			}
		}

		/// <summary>
		/// Each row overwrites IpAddress and Port, so the last row wins. With no rows both refs
		/// stay as passed in and the method still returns true.
		/// </summary>
		public bool getSocketAddress(ref string IpAddress, ref int Port, ref string errorMessage, ref int errorCode)
		{
			try
			{
				StringBuilder sqlb = new StringBuilder();
				sqlb.Append("select")
					.Append(" ip,")
					.Append(" port")
					.Append(" from smart_socket");

				string sql = sqlb.ToString();
				CRecordSetOracle rs = (CRecordSetOracle)connWtic.ExecuteQuery(sql);
				while (!rs.EOF)
				{
					IpAddress = rs.Fields("ip").Value.ToString();
					Port = int.Parse(rs.Fields("port").Value.ToString());
					rs.MoveNext();
				}
				rs.Close();
				return true;
			}
			catch (Exception ex)
			{
				errorMessage = ex.Message;
				errorCode = -1;
				return false;
			}
		}
		/// <summary>
		/// Same pattern as getSocketAddress: the last smart_cs row sets both refs, and an empty
		/// table leaves them unchanged and returns true.
		/// </summary>
		public bool checkCodiceSistema(ref string CodiceSistema, ref int enabled, ref string errorMessage, ref int errorCode)
		{
			try
			{
				StringBuilder sqlb = new StringBuilder();
				sqlb.Append("select")
					.Append(" codice_sistema,")
					.Append(" enabled")
					.Append(" from smart_cs");

				string sql = sqlb.ToString();
				CRecordSetOracle rs = (CRecordSetOracle)connWtic.ExecuteQuery(sql);
				while (!rs.EOF)
				{
					CodiceSistema = rs.Fields("codice_sistema").Value.ToString();
					enabled = int.Parse(rs.Fields("enabled").Value.ToString());
					rs.MoveNext();
				}
				rs.Close();
				return true;
			}
			catch (Exception ex)
			{
				errorMessage = ex.Message;
				errorCode = -1;
				return false;
			}
		}

		/// <summary>
		/// Every getSysdate overload reads the database clock from dual through connWtic. This one
		/// writes the value straight into the ref and leaves it unchanged when no row comes back.
		/// </summary>
		public bool getSysdate(ref DateTime sysdate, ref string errorMessage, ref int errorCode)
		{
			try
			{
				StringBuilder sqlb = new StringBuilder();
				sqlb.Append("select")
					.Append(" sysdate as orario")
					.Append(" from dual");

				string sql = sqlb.ToString();
				CRecordSetOracle rs = (CRecordSetOracle)connWtic.ExecuteQuery(sql);
				while (!rs.EOF)
				{
					sysdate = DateTime.Parse(rs.Fields("orario").Value.ToString());
					rs.MoveNext();
				}
				rs.Close();
			}
			catch (Exception ex)
			{
				errorMessage = ex.Message;
				errorCode = -1;
				return false;
			}
			return true;
		}

		/// <summary>
		/// Returns the database time as the 8 ASCII bytes of MMddHHmm: month, day, hour and minute,
		/// each two digits.
		/// </summary>
		public bool getSysdate(ref byte[] sh, ref string errorMessage, ref int errorCode)
		{
			try
			{
				StringBuilder sqlb = new StringBuilder();
				sqlb.Append("select")
					.Append(" sysdate as orario")
					.Append(" from dual");

				string sql = sqlb.ToString();
				CRecordSetOracle rs = (CRecordSetOracle)connWtic.ExecuteQuery(sql);
				while (!rs.EOF)
				{
					sh = Encoding.ASCII.GetBytes(DateTime.Parse(rs.Fields("orario").Value.ToString()).ToString("MMddHHmm"));
					rs.MoveNext();
				}
				rs.Close();
			}
			catch (Exception ex)
			{
				errorMessage = ex.Message;
				errorCode = -1;
				return false;
			}
			return true;
		}

		public bool getSysdate(Action<DateTime> setValue, ref string errorMessage, ref int errorCode)
		{
			// The local machine clock is the fallback passed to setValue when the query returns no
			// row. setValue is not called when the query or the parse throws.
			DateTime o = DateTime.Now;
			try
			{
				StringBuilder sqlb = new StringBuilder();
				sqlb.Append("select")
					.Append(" sysdate as orario")
					.Append(" from dual");

				string sql = sqlb.ToString();
				CRecordSetOracle rs = (CRecordSetOracle)connWtic.ExecuteQuery(sql);
				while (!rs.EOF)
				{
					o = DateTime.Parse(rs.Fields("orario").Value.ToString());
					rs.MoveNext();
				}
				rs.Close();
				setValue(o);
			}
			catch (Exception ex)
			{
				errorMessage = ex.Message;
				errorCode = -1;
				return false;
			}
			return true;
		}

		/// <summary>
		/// Writes the database time as yyyyMMdd and HHmm strings; with no row both refs stay as
		/// passed in.
		/// </summary>
		public bool getSysdate(ref string dataEmi, ref string oraEmi, ref string errorMessage, ref int errorCode)
		{
			DateTime d;
			try
			{

				StringBuilder sqlb = new StringBuilder();
				sqlb.Append("select")
					.Append(" sysdate as orario")
					.Append(" from dual");

				string sql = sqlb.ToString();
				CRecordSetOracle rs = (CRecordSetOracle)connWtic.ExecuteQuery(sql);
				while (!rs.EOF)
				{
					d = DateTime.Parse(rs.Fields("orario").Value.ToString());
					dataEmi = d.ToString("yyyyMMdd");
					oraEmi = d.ToString("HHmm");
					rs.MoveNext();
				}
				rs.Close();
			}
			catch (Exception ex)
			{
				errorMessage = ex.Message;
				errorCode = -1;
				return false;
			}
			return true;
		}

		/// <summary>
		/// Returns true only when sysdate is at or after data_agg in timestamp_sigillo. Both times
		/// are turned into yyyymmddHH24mi numbers, which order like the times, so only the sign of
		/// their difference is used; 10:05 against 10:02 on the same day gives 3. No rows keeps
		/// -100, so the method returns false with errorMessage and errorCode untouched.
		/// </summary>
		public bool checkSystemDate(ref string errorMessage, ref int errorCode)
		{
			int last_emission_minutes = -100;
			try
			{
				StringBuilder sqlb = new StringBuilder();
				sqlb.Append("select")
					.Append(" to_number(to_char(sysdate, 'yyyymmddHH24mi'))-to_number(to_char(data_agg, 'yyyymmddHH24mi')) as last_emission")
					.Append(" from timestamp_sigillo");

				string sql = sqlb.ToString();
				CRecordSetOracle rs = (CRecordSetOracle)connWtic.ExecuteQuery(sql);
				while (!rs.EOF)
				{
					last_emission_minutes = int.Parse(rs.Fields("last_emission").Value.ToString());
					rs.MoveNext();
				}
				rs.Close();
				if (last_emission_minutes >= 0) return true;
			}
			catch (Exception ex)
			{
				errorMessage = ex.Message;
				errorCode = -1;
				return false;
			}
			return false;
		}

		/// <summary>
		/// Appends only clients with enabled = 1, which is why Enabled is set to 1 without reading
		/// it. Rows added before an exception stay in the list.
		/// </summary>
		public bool getClientsParameters(List<SmartClient> smartClients, ref string errorMessage, ref int errorCode)
		{
			try
			{
				StringBuilder sqlb = new StringBuilder();
				sqlb.Append("select")
					.Append(" idclient,")
					.Append(" client_id,")
					.Append(" pwd,")
					.Append(" descr")
					.Append(" from smart_client")
					.Append(" where")
					.Append(" enabled = 1");

				string sql = sqlb.ToString();
				CRecordSetOracle rs = (CRecordSetOracle)connWtic.ExecuteQuery(sql);
				while (!rs.EOF)
				{
					var sc = new SmartClient();
					sc.Idclient = int.Parse(rs.Fields("idclient").Value.ToString());
					sc.ClientId = rs.Fields("client_id").Value.ToString();
					sc.Pwd = rs.Fields("pwd").Value.ToString();
					sc.Descr = rs.Fields("descr").Value.ToString();
					sc.Enabled = 1;
					smartClients.Add(sc);
					rs.MoveNext();
				}
				rs.Close();
			}
			catch (Exception ex)
			{
				errorMessage = ex.Message;
				errorCode = -1;
				return false;
			}
			return true;
		}

		/// <summary>
		/// Returns true when the smart_cs query runs and every row's enabled value parses as an
		/// integer, and false on any exception; the values read are kept only in locals.
		/// </summary>
		private bool dbCheckCodiceSistema()
		{

			string CodiceSistema = "";
			bool enabled = false;
			try
			{

				StringBuilder sqlb = new StringBuilder();
				sqlb.Append("select")
					.Append(" codice_sistema,")
					.Append(" enabled,")
					.Append(" activated,")
					.Append(" descr")
					.Append(" from smart_cs");

				string sql = sqlb.ToString();
				CRecordSetOracle rs = (CRecordSetOracle)connWtic.ExecuteQuery(sql);
				while (!rs.EOF)
				{
					CodiceSistema = rs.Fields("codice_sistema").Value.ToString();
					enabled = int.Parse(rs.Fields("enabled").Value.ToString()) != 0;
					rs.MoveNext();
				}
				rs.Close();
				return true;
			}
			catch (Exception)
			{
				return false;
			}
		}
	}
}
