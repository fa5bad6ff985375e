/*
 * Holds one ticket type's id, description and four service amounts. ToString turns them into the
 * single display line that the ticket-type form's checked list shows for each item.
 */
namespace Borsellino
{
	using Priradex.Data;
	
	public class clsItemTipoBiglietto
	{
		
		public int IdTipoBigl;
		
		private decimal nServiziV;
		
		private decimal nServiziP;
		
		private decimal nServiziK;
		
		private decimal nServiziI;
		
		public string Descr = "";
		
		public clsItemTipoBiglietto()
		{
		}
		
		public decimal ServiziV
		{
			get
			{
				return this.nServiziV;
			}
			set
			{
				this.nServiziV = value;
				this.AssignDescr();
			}
		}
		
		public decimal ServiziP
		{
			get
			{
				return this.nServiziP;
			}
			set
			{
				this.nServiziP = value;
				this.AssignDescr();
			}
		}
		
		public decimal ServiziK
		{
			get
			{
				return this.nServiziK;
			}
			set
			{
				this.nServiziK = value;
				this.AssignDescr();
			}
		}
		
		public decimal ServiziI
		{
			get
			{
				return this.nServiziI;
			}
			set
			{
				this.nServiziI = value;
				this.AssignDescr();
			}
		}
		
		/// <summary>
		/// Assigns the amounts through the properties rather than the fields, so each value passes
		/// through its setter.
		/// </summary>
		public clsItemTipoBiglietto(int IdTipoBigl, string Descr, decimal ServiziV, decimal ServiziP, decimal ServiziK, decimal ServiziI)
		{
			this.IdTipoBigl = IdTipoBigl;
			this.Descr = Descr;
			this.ServiziV = ServiziV;
			this.ServiziP = ServiziP;
			this.ServiziK = ServiziK;
			this.ServiziI = ServiziI;
		}
		
		private void AssignDescr()
		{
		}
		
		/// <summary>
		/// Each positive amount adds a labelled segment with two decimals in the current culture. A
		/// zero or negative amount adds nothing, but its leading space stays: Descr "Intero" with
		/// ServiziV 1.5 and the rest 0 gives "Intero Ven. +1.50" followed by three spaces.
		/// </summary>
		public override string ToString()
		{
			return this.Descr
						+ " " + ((ServiziV > decimal.Zero) ? "Ven. +" + ServiziV.ToString("#,##0.00") : "")
						+ " " + ((ServiziP > decimal.Zero) ? "Pren. +" + ServiziP.ToString("#,##0.00") : "")
						+ " " + ((ServiziK > decimal.Zero) ? "Prev. +" + ServiziK.ToString("#,##0.00") : "")
						+ " " + ((ServiziI > decimal.Zero) ? "Web +" + ServiziI.ToString("#,##0.00") : "");
        }
	}
}
