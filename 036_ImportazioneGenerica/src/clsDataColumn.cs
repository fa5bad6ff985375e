using System.Data;

namespace ImportazioneGenerica
{
  /// <summary>
  /// Classe di colonne di un datatable per marcare se iul campo deve essere visibile o meno.
  /// </summary>
  public class clsDataColumn : DataColumn
  {
    /// <summary>
    /// Oggetto di riferimento per la colonna.
    /// </summary>
    public clsItemModello Item;
    /// <summary>
    /// Stato di visualizzazione.
    /// </summary>
    public bool Visible = false;
    /// <summary>
    /// Costruttore.
    /// </summary>
    public clsDataColumn() : base() { }
    /// <summary>
    /// Costruttore.
    /// </summary>
    /// <param name="columnName">Nome della colonna</param>
    public clsDataColumn(string columnName) : base(columnName) { }
  }
}
