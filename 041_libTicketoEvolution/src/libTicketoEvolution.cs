/*
 * Turns promotion data into a selectable tree: a promotion info holds one right info per right,
 * each right info holds one option info per option, and options expose priced articles. Quantity
 * changes climb the tree. Setting an article's QuantitySelected raises QuantityChanged. Each right
 * info subscribes to its options' QuantityChangedOption and raises QuantityChangedRight, and the
 * promotion info relays that as QuantityChangedTicketo. Articles are looked up by code in the
 * database at the price valid now for a price list, and a discount percentage and a small image
 * are applied to each.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.IO;
using System.Drawing;
using System.Windows.Forms;
using Priradex.Data;
using Priradex;
using System.IO.Ports;

namespace libTicketoEvolution
{
	#region info
	/// <summary>
	/// Right-level wrapper that builds an option info for each option of the right, and relays
	/// their quantity changes to its own subscribers.
	/// </summary>
	public class clsEvoRightInfo : EvoRight
	{
		public List<clsEvoOptionInfo> EvoOptionsInfo = new List<clsEvoOptionInfo>();

		public string Description = "";

		#region Delegate
		public delegate void DelegateQuantityChangedRight();

		/// <summary>
		/// Public delegate field raised with no arguments whenever any child option reports a
		/// quantity change; callers attach handlers with +=.
		/// </summary>
		public DelegateQuantityChangedRight QuantityChangedRight;
		#endregion

		public clsEvoRightInfo()
			: base()
		{
		}

		/// <summary>
		/// Copies only Description; the id, option lists and attached handlers stay at their
		/// defaults in the copy.
		/// </summary>
		public clsEvoRightInfo Clone()
		{
			return new clsEvoRightInfo()
			{
				Description = Description,
			};

		}
		/// <summary>
		/// Each option info gets this right as RightParent and is subscribed before being added. If
		/// EvoOptions is null, EvoOptionsInfo keeps the empty list from its field initializer.
		/// </summary>
		public clsEvoRightInfo(EvoRight oRight, IConnection oConnection, long IdTipoListino)
			: base()
		{

			this.IdEvoRight = oRight.IdEvoRight;
			this.Description = oRight.DscEvoRight;
			this.EvoOptions = oRight.EvoOptions;
			if (EvoOptions != null)
			{
				EvoOptionsInfo = new List<clsEvoOptionInfo>();
				foreach (EvoOption oItem in EvoOptions)
				{
					clsEvoOptionInfo oEvoOptionInfo = new clsEvoOptionInfo(oItem, oConnection, IdTipoListino);
					oEvoOptionInfo.RightParent = this;
					oEvoOptionInfo.QuantityChangedOption += new clsEvoOptionInfo.DelegateQuantityChangedOption(CaptureQuantityChangedOption);
					EvoOptionsInfo.Add(oEvoOptionInfo);
				}
			}
		}

		/// <summary>
		/// True as soon as one option is valid; an empty or null option list gives false.
		/// </summary>
		public bool IsValid
		{
			get
			{
				bool bRet = false;
				if (EvoOptionsInfo != null && EvoOptionsInfo.Count > 0)
				{
					foreach (clsEvoOptionInfo oOption in EvoOptionsInfo)
					{
						bRet = oOption.IsValid;
						if (bRet)
						{
							break;
						}
					}
				}
				return bRet;
			}
		}


		/// <summary>
		/// Defined only when there is exactly one option, so a right with two options yields null
		/// even if one of them has an article.
		/// </summary>
		public clsEvoTicketoArticolo FastArticolo
		{
			get
			{
				clsEvoTicketoArticolo oRet = null;
				if (EvoOptionsInfo != null &&
					EvoOptionsInfo.Count == 1)
				{
					oRet = EvoOptionsInfo[0].FastArticolo;
				}
				return oRet;
			}
		}

		/// <summary>
		/// Returns the first option with a positive quantity in list order; any later selected
		/// options are ignored here.
		/// </summary>
		public clsEvoOptionInfo CurrentOptionQuantitySelected
		{
			get
			{
				clsEvoOptionInfo oOption = null;
				foreach (clsEvoOptionInfo oItem in this.EvoOptionsInfo)
				{
					if (oItem.QuantitySelected > 0)
					{
						oOption = oItem;
						break;
					}
				}
				return oOption;
			}
		}

		/// <summary>
		/// Flattens the option article lists, keeping option order and then article order.
		/// </summary>
		public List<clsEvoTicketoArticolo> ListaArticoli
		{
			get
			{
				List<clsEvoTicketoArticolo> oLista = new List<clsEvoTicketoArticolo>();
				foreach (clsEvoOptionInfo oOption in EvoOptionsInfo)
				{
					foreach (clsEvoTicketoArticolo oArticolo in oOption.ListaArticoli)
					{
						oLista.Add(oArticolo);

					}
				}
				return oLista;
			}
		}

		private void CaptureQuantityChangedOption()
		{
			if (this.QuantityChangedRight != null)
			{
				this.QuantityChangedRight();
			}
		}

	}

	/// <summary>
	/// Promotion-level wrapper that builds the right infos and exposes a total quantity and a flat
	/// article list.
	/// </summary>
	public class clsEvoTicketoInfo : EvoPromotion
	{
		public List<clsEvoRightInfo> EvoRightInfo = new List<clsEvoRightInfo>();

		#region Delegate
		public delegate void DelegateQuantityChangedTicketo();

		public DelegateQuantityChangedTicketo QuantityChangedTicketo;
		#endregion

		/// <summary>
		/// Price list id handed to every right info and, through it, to every option info.
		/// </summary>
		public long IdTipoListino;

		public clsEvoTicketoInfo()
			: base()
		{
		}

		/// <summary>
		/// Only EvoRights is copied from the source promotion before the tree is built; the
		/// promotion's other fields are not set here.
		/// </summary>
		public clsEvoTicketoInfo(EvoPromotion oTicketo, IConnection oConnection, long IdTipoListino)
			: base()
		{
			this.IdTipoListino = IdTipoListino;
			this.EvoRights = oTicketo.EvoRights;
			this.Init(oConnection);
		}

		/// <summary>
		/// EvoRights must be non-null here, since it is enumerated directly. Each right info is
		/// built with its options already subscribed, then its own event is hooked to this
		/// promotion.
		/// </summary>
		private void Init(IConnection oConnection)
		{
			foreach (EvoRight oItem in EvoRights)
			{
				clsEvoRightInfo oInfo = new clsEvoRightInfo(oItem, oConnection, IdTipoListino);
				this.EvoRightInfo.Add(oInfo);
				oInfo.QuantityChangedRight += new clsEvoRightInfo.DelegateQuantityChangedRight(CaptureQuantityRightChanged);

			}
		}

		private void CaptureQuantityRightChanged()
		{
			if (this.QuantityChangedTicketo != null)
			{
				this.QuantityChangedTicketo();
			}
		}
		/// <summary>
		/// Sums one option per right: rights whose first selected options hold 2 and 3 give 5. A
		/// second selected option inside the same right is not counted.
		/// </summary>
		public int QuantitySelected
		{
			get
			{
				int nRet = 0;
				if (EvoRightInfo != null)
				{
					foreach (clsEvoRightInfo oItem in EvoRightInfo)
					{
						if (oItem.CurrentOptionQuantitySelected != null)
						{
							nRet += oItem.CurrentOptionQuantitySelected.QuantitySelected;
						}
					}
				}
				return nRet;
			}
		}

		public List<clsEvoTicketoArticolo> ListaArticoli
		{
			get
			{
				List<clsEvoTicketoArticolo> oLista = new List<clsEvoTicketoArticolo>();
				// Any exception while collecting is swallowed, and the articles gathered up to
				// that point are returned.
				try
				{
					foreach (clsEvoRightInfo oOption in EvoRightInfo)
					{
						foreach (clsEvoTicketoArticolo oArticolo in oOption.ListaArticoli)
						{
							oLista.Add(oArticolo);

						}
					}
				}
				catch
				{

				}
				return oLista;
			}
		}
	}


	public class clsEvoTicketoArticolo
	{
		public long IdArticolo;
		public long IdPrezzo;
		public long IdSconto;
		public bool IsSelected { get; set; }
		public string Codice = "";
		public string Descrizione = "";
		public string Categoria = "";
		/// <summary>
		/// Prezzo is the price after discount, PrezzoOrg the list price and PercSconto the
		/// percentage applied.
		/// </summary>
		public decimal Prezzo;
		public decimal PrezzoOrg;
		public decimal PercSconto;
		public Image Immagine;
		public clsEvoOptionInfo OptionParent;

		private int nQuantitySelected;

		#region Delegate
		public delegate void DelegateQuantityChanged();

		public DelegateQuantityChanged QuantityChanged;
		#endregion

		public clsEvoTicketoArticolo()
		{
		}

		/// <summary>
		/// The image is copied into a new Bitmap and OptionParent is cloned, so the copy shares
		/// neither. QuantityChanged handlers are not carried over, and the quantity is set through
		/// the field, so no event fires.
		/// </summary>
		public clsEvoTicketoArticolo(clsEvoTicketoArticolo oEvoTicketoArticolo)
		{
			this.IdArticolo = oEvoTicketoArticolo.IdArticolo;
			this.IdPrezzo = oEvoTicketoArticolo.IdPrezzo;
			this.IdSconto = oEvoTicketoArticolo.IdSconto;
			this.Codice = oEvoTicketoArticolo.Codice;
			this.Descrizione = oEvoTicketoArticolo.Descrizione;
			this.Categoria = oEvoTicketoArticolo.Categoria;
			this.Prezzo = oEvoTicketoArticolo.Prezzo;
			this.PrezzoOrg = oEvoTicketoArticolo.PrezzoOrg;
			this.PercSconto = oEvoTicketoArticolo.PercSconto;
			if (oEvoTicketoArticolo.Immagine != null)
			{
				this.Immagine = new Bitmap(oEvoTicketoArticolo.Immagine);
			}
			if (oEvoTicketoArticolo.OptionParent != null)
			{
				this.OptionParent = oEvoTicketoArticolo.OptionParent.Clone();
			}
			this.IsSelected = oEvoTicketoArticolo.IsSelected;
			this.nQuantitySelected = oEvoTicketoArticolo.nQuantitySelected;

		}

		public int QuantitySelected
		{
			get
			{
				return nQuantitySelected;
			}
			// Fires QuantityChanged on every assignment, even when the value is unchanged.
			set
			{
				nQuantitySelected = value;
				if (QuantityChanged != null)
				{
					QuantityChanged();
				}
			}
		}

		/// <summary>
		/// Returns null when the code matches no row, when the id or price is null, or when any
		/// step throws. Only the first row of the result is read.
		/// </summary>
		public static clsEvoTicketoArticolo GetArticolo(IConnection oConnection, long IdTipoListino, string Codice, clsEvoScontoInfo Sconto)
		{
			clsEvoTicketoArticolo oRet = null;
			try
			{
				StringBuilder SQL = new StringBuilder();
				clsParameters oPars = new clsParameters();
				oPars.Add(":pIDTIPO_LISTINO", IdTipoListino);
				oPars.Add(":pCODICE", Codice);
				SQL.Append("SELECT ");
				SQL.Append(" RICERCA_ARTICOLI.IDARTICOLO,");
				SQL.Append(" LISTINO.IDPREZZO,");
				SQL.Append(" RICERCA_ARTICOLI.CATEGORIA,");
				SQL.Append(" RICERCA_ARTICOLI.DESCRIZIONE_ESTESA AS DESCR,");
				SQL.Append(" LISTINO.IMPORTO AS PREZZO");
				SQL.Append(" FROM");
				SQL.Append(" (SELECT DISTINCT IDARTICOLO, DESCRIZIONE_ESTESA, CATEGORIA FROM V_RICERCA_ARTICOLI WHERE CODICE = :pCODICE) RICERCA_ARTICOLI,");
				SQL.Append(" LISTINI_ARTICOLI, LISTINO");
				SQL.Append(" WHERE ");
				SQL.Append(" LISTINI_ARTICOLI.IDTIPO_LISTINO = :pIDTIPO_LISTINO");
				SQL.Append(" AND");
				SQL.Append(" RICERCA_ARTICOLI.IDARTICOLO = LISTINI_ARTICOLI.IDARTICOLO");
				SQL.Append(" AND");
				// Keeps only price rows valid now: started at or before SYSDATE and either
				// open-ended or ending at or after it.
				SQL.Append(" LISTINO.INIZIO_IDPREZZO <= SYSDATE");
				SQL.Append(" AND");
				SQL.Append(" (LISTINO.FINE_IDPREZZO IS NULL OR LISTINO.FINE_IDPREZZO >= SYSDATE)");
				SQL.Append(" AND");
				SQL.Append(" LISTINI_ARTICOLI.IDLISTINO = LISTINO.IDLISTINO");
				IRecordSet xRs = (IRecordSet)oConnection.ExecuteQuery(SQL.ToString(), oPars);
				if (!xRs.EOF)
				{
					if (!xRs.Fields("idarticolo").IsNull && !xRs.Fields("prezzo").IsNull)
					{
						oRet = new clsEvoTicketoArticolo();
						oRet.Codice = Codice;
						// A discount is recorded only when its percentage is positive; otherwise
						// PercSconto and IdSconto stay 0.
						if (Sconto != null)
						{
							if (Sconto.Perc > 0)
							{
								oRet.PercSconto = Sconto.Perc;
								oRet.IdSconto = Sconto.IdSconto;
							}
						}
						oRet.IdArticolo = long.Parse(xRs.Fields("idarticolo").Value.ToString());
						oRet.IdPrezzo = long.Parse(xRs.Fields("idprezzo").Value.ToString());
						if (!xRs.Fields("descr").IsNull)
						{
							oRet.Descrizione = xRs.Fields("descr").Value.ToString();
						}
						if (!xRs.Fields("categoria").IsNull)
						{
							oRet.Categoria = xRs.Fields("categoria").Value.ToString();
						}
						if (!xRs.Fields("prezzo").IsNull)
						{
							oRet.PrezzoOrg = decimal.Parse(xRs.Fields("prezzo").Value.ToString());
							oRet.Prezzo = oRet.PrezzoOrg;
							// Example: PrezzoOrg 19.99 at 15% gives 19.99 / 100 × 15 = 2.9985,
							// rounded to 3.00, so Prezzo is 16.99. Any percentage of 100 or more
							// sets the price to 0.
							if (oRet.PercSconto > 0)
							{
								if (oRet.PercSconto >= 100)
								{
									oRet.Prezzo = 0;
								}
								else
								{
									oRet.Prezzo -= Math.Round((oRet.PrezzoOrg / 100M) * oRet.PercSconto, 2);
								}
							}
						}
						// The image is loaded by a second query; the article is still returned
						// when it has no image.
						oRet.Immagine = GetImageArticolo(oConnection, oRet.IdArticolo);
					}

				}
				xRs.Close();

			}
			catch
			{
				oRet = null;

			}
			return oRet;
		}

		/// <summary>
		/// Reads the small image of the article from its first matching row; no row, a null column
		/// or any error yields null.
		/// </summary>
		public static Image GetImageArticolo(IConnection oConnection, long IdArticolo)
		{
			Image oRet = null;
			try
			{
				StringBuilder SQL = new StringBuilder();
				SQL.Append("SELECT IMMAGINE_SMALL AS IMMAGINE FROM IMMAGINI_ARTICOLO WHERE IMMAGINE_SMALL IS NOT NULL AND IDARTICOLO = :pIDARTICOLO");
				IRecordSet oRs = (IRecordSet)oConnection.ExecuteQuery(SQL.ToString(), new clsParameters(
					":pIDARTICOLO", IdArticolo));
				if (!oRs.EOF && !oRs.Fields("immagine").IsNull)
				{
					// The MemoryStream is left open, since GDI+ needs the source stream for as
					// long as the Image is used.
					oRet = Image.FromStream(new System.IO.MemoryStream((byte[])oRs.Fields("immagine").Value));
				}
				oRs.Close();
			}
			catch
			{
				oRet = null;

			}
			return oRet;
		}
	}
	#endregion
}
