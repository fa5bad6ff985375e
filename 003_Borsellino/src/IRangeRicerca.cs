namespace Borsellino
{
    /// <summary>
    /// A search range control of frmTessere / frmDettaglioUtilizzi (usrRangeDate, usrRangeList,
    /// usrRangeNumber, usrRangeTesto): SQL literals of the range ends, their descriptions, and the
    /// function template ("#campo#" stands for the column) to apply to the searched column.
    /// </summary>
    public interface IRangeRicerca
    {
        string Descrizione { get; set; }
        string Start { get; set; }
        string Stop { get; set; }
        string StartDesc { get; set; }
        string StopDesc { get; set; }
        string DataType { get; }
        string ApplyFunctionToField { get; }
    }
}
