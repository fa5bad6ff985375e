using Priradex.Data;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace libBordero
{
    public partial class Bordero
    {
        /// <summary>
        /// Keeps, in every table of the dataset that shares columns with a filter's table, only the
        /// rows whose values in those shared columns equal one of the filter's rows (RigheFiltro holds
        /// rows of that table as ItemArray). Tables that share no column with it stay whole.
        /// </summary>
        public static void FilterDatiBordero(ref DataSet oDataSet, List<clsFilterBordero> lstFiltri)
        {
            foreach (clsFilterBordero oFiltro in lstFiltri)
            {
                if (!oDataSet.Tables.Contains(oFiltro.TipoFiltro)) continue;
                DataColumnCollection colFiltro = oDataSet.Tables[oFiltro.TipoFiltro].Columns;
                foreach (DataTable oTable in oDataSet.Tables)
                {
                    var colShared = oTable.Columns.Cast<DataColumn>().Where(c => colFiltro.Contains(c.ColumnName)).ToList();
                    if (colShared.Count == 0) continue;
                    foreach (DataRow oRow in oTable.Rows.Cast<DataRow>().ToList())
                    {
                        bool lMatch = oFiltro.RigheFiltro.Any(values => colShared.All(c => object.Equals(oRow[c], values[colFiltro[c.ColumnName].Ordinal])));
                        if (!lMatch) oTable.Rows.Remove(oRow);
                    }
                }
            }
        }

        /// <summary>
        /// Opens the Oracle connection of a TNS alias whose user is the schema of the same name.
        /// </summary>
        public static IConnection GetConnection(string NomeConnessione)
        {
            IConnection oConnection = new Priradex.Data.oracle.CConnectionOracle();
            oConnection.ConnectionString = "user=" + NomeConnessione + ";password=" + NomeConnessione + ";data source=" + NomeConnessione + ";";
            oConnection.Open();
            return oConnection;
        }
    }
}
