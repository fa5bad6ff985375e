using System.Collections.Generic;
using Priradex.Data;

namespace libTicketoEvolution
{
	#region Ticketo service data
	/// <summary>
	/// A Ticketo promotion as the card service returns it: the rights it grants.
	/// </summary>
	public class EvoPromotion
	{
		public long IdEvoPromotion;
		public string DscEvoPromotion = "";
		public List<EvoRight> EvoRights = new List<EvoRight>();
	}

	/// <summary>
	/// A right of a promotion: the options among which the customer chooses.
	/// </summary>
	public class EvoRight
	{
		public long IdEvoRight;
		public string DscEvoRight = "";
		public List<EvoOption> EvoOptions = new List<EvoOption>();
	}

	/// <summary>
	/// An option of a right: the articles (by code, with their discount) it gives.
	/// </summary>
	public class EvoOption
	{
		public long IdEvoOption;
		public string DscEvoOption = "";
		public List<EvoProduct> EvoProducts = new List<EvoProduct>();
	}

	public class EvoProduct
	{
		public string Codice = "";
		public long IdSconto;
		public decimal PercSconto;
	}
	#endregion

	#region info
	/// <summary>
	/// Discount applied to a Ticketo article's list price.
	/// </summary>
	public class clsEvoScontoInfo
	{
		public long IdSconto;
		public decimal Perc;

		public clsEvoScontoInfo(long IdSconto, decimal Perc)
		{
			this.IdSconto = IdSconto;
			this.Perc = Perc;
		}
	}

	public class clsEvoOptionInfo : EvoOption
	{
		public clsEvoRightInfo RightParent;

		public string Description = "";

		public List<clsEvoTicketoArticolo> ListaArticoli = new List<clsEvoTicketoArticolo>();

		#region Delegate
		public delegate void DelegateQuantityChangedOption();

		public DelegateQuantityChangedOption QuantityChangedOption;
		#endregion

		public clsEvoOptionInfo()
			: base()
		{
		}

		/// <summary>
		/// Only Description is copied, as for a right.
		/// </summary>
		public clsEvoOptionInfo Clone()
		{
			return new clsEvoOptionInfo()
			{
				Description = Description,
			};
		}

		/// <summary>
		/// Reads each product of the option from the price list; a code not found in it is left out.
		/// </summary>
		public clsEvoOptionInfo(EvoOption oOption, IConnection oConnection, long IdTipoListino)
			: base()
		{
			this.IdEvoOption = oOption.IdEvoOption;
			this.Description = oOption.DscEvoOption;
			this.EvoProducts = oOption.EvoProducts;
			if (EvoProducts != null)
			{
				foreach (EvoProduct oProduct in EvoProducts)
				{
					clsEvoTicketoArticolo oArticolo = clsEvoTicketoArticolo.GetArticolo(oConnection, IdTipoListino, oProduct.Codice, new clsEvoScontoInfo(oProduct.IdSconto, oProduct.PercSconto));
					if (oArticolo != null)
					{
						oArticolo.OptionParent = this;
						oArticolo.QuantityChanged += new clsEvoTicketoArticolo.DelegateQuantityChanged(CaptureQuantityChanged);
						ListaArticoli.Add(oArticolo);
					}
				}
			}
		}

		/// <summary>
		/// True when at least one of its articles is in the price list.
		/// </summary>
		public bool IsValid
		{
			get { return ListaArticoli.Count > 0; }
		}

		/// <summary>
		/// Set only when the option has exactly one article.
		/// </summary>
		public clsEvoTicketoArticolo FastArticolo
		{
			get { return ListaArticoli.Count == 1 ? ListaArticoli[0] : null; }
		}

		public int QuantitySelected
		{
			get
			{
				int nRet = 0;
				foreach (clsEvoTicketoArticolo oArticolo in ListaArticoli)
				{
					nRet += oArticolo.QuantitySelected;
				}
				return nRet;
			}
		}

		private void CaptureQuantityChanged()
		{
			if (this.QuantityChangedOption != null)
			{
				this.QuantityChangedOption();
			}
		}
	}
	#endregion
}
