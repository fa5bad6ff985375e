namespace Borsellino
{
	/// <summary>
	/// Summary description for clsTableSearch.
	/// </summary>
	public class clsTableSearch
	{
		/// <summary>
		/// Name of a movement table, as accepted by GetQueryRicercaMovimenti.
		/// </summary>
		public string Table = "";
		/// <summary>
		/// SQL condition meant for the #RICERCA# marker. Empty by default.
		/// </summary>
		public string Filter = "";

		public clsTableSearch(string Table)
		{
			this.Table = Table;
		}
	}
}
