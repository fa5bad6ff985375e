// Stand-in of the shop's web site updater, the outside plug-in (009's IWebUpdate) that 017 > Impostazioni > Setup
// Aggiornamento Web stores in WEBUPDATE_DLL and that 015's Regia "Aggiornamento Web", 017's keyboard save and 012's web
// update run. The web site is a folder, EV_WEBUPDATE_DIR (default the temp folder): UpdateWeb publishes there, as the
// one file webupdate_articoli.csv, the articles on sale (active and sellable) with their current price, the one of the
// shop's base price list (price list type 0, no customer) that is active and valid now, as the till takes it.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using ClassiArticolo.ClassiArticoli;
using Priradex.Data;

namespace WebUpdate
{
    public class WebSiteUpdate : IWebUpdate
    {
        public bool Setup(IConnection Connection)
        {
            return true;
        }

        public string Descr()
        {
            return "Sito web del negozio (stand-in): articoli in vendita e prezzi";
        }

        public bool UpdateWeb(IConnection Connection)
        {
            var pars = new clsParameters(":pIDSTATO", 0);
            pars.Add(":pVENDIBILE", 0);
            pars.Add(":pIDANAGRAFICA", 0);
            pars.Add(":pIDTIPO_LISTINO", 0);
            var rs = (IRecordSet)Connection.ExecuteQuery(
                "select ARTICOLI.IDARTICOLO, ARTICOLI.CODICE, ARTICOLI.DESCR, LISTINO.IMPORTO from ARTICOLI, LISTINI_ARTICOLI, LISTINO" +
                " where ARTICOLI.IDSTATO = :pIDSTATO and ARTICOLI.VENDIBILE = :pVENDIBILE" +
                " and LISTINI_ARTICOLI.IDARTICOLO = ARTICOLI.IDARTICOLO and LISTINI_ARTICOLI.IDANAGRAFICA = :pIDANAGRAFICA" +
                " and LISTINI_ARTICOLI.IDTIPO_LISTINO = :pIDTIPO_LISTINO and LISTINO.IDLISTINO = LISTINI_ARTICOLI.IDLISTINO" +
                " and LISTINO.IDSTATO = :pIDSTATO and LISTINO.INIZIO_IDPREZZO <= SYSDATE" +
                " and (LISTINO.FINE_IDPREZZO is null or LISTINO.FINE_IDPREZZO >= SYSDATE)" +
                // the first price valid now in the till's order (009 clsListinoArticolo)
                " order by ARTICOLI.IDARTICOLO, LISTINO.INIZIO_IDPREZZO, decode(LISTINO.FINE_IDPREZZO, null, 1, 0), LISTINO.FINE_IDPREZZO, LISTINO.QTA_MIN, LISTINO.QTA_MAX",
                pars);
            var lines = new List<string> { "IDARTICOLO;CODICE;DESCR;PREZZO" };
            object last = null;
            for (; !rs.EOF; rs.MoveNext())
            {
                if (rs.Fields("IDARTICOLO").Value.Equals(last)) continue;
                last = rs.Fields("IDARTICOLO").Value;
                lines.Add(last + ";" + rs.Fields("CODICE").Value + ";" + rs.Fields("DESCR").Value + ";" +
                          Convert.ToDecimal(rs.Fields("IMPORTO").Value).ToString("0.00", CultureInfo.InvariantCulture));
            }
            rs.Close();
            string dir = Environment.GetEnvironmentVariable("EV_WEBUPDATE_DIR");
            File.WriteAllLines(Path.Combine(string.IsNullOrEmpty(dir) ? Path.GetTempPath() : dir, "webupdate_articoli.csv"), lines);
            return true;
        }
    }
}
