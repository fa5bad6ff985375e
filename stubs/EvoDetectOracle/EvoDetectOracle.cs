// Stand-in of EvoDetectOracle32.exe / EvoDetectOracle64.exe, the outside tools that 019 EvZipper runs after an
// update (arguments "OPR:x USR:u PSW:p SRC:s ..."). The answer goes to EvoDetect.txt beside the program:
// OPR:CHKCON opens the database as USR on SRC and answers "ERR:0;SYS:<bits of the system>;CLI:<bits of the
// database client>" (the client runs in this process); OPR:UPDVER records that workstation IDP has version VER
// (checksum CHK) of application APP, as 016 CyreRix reads it (VERSIONE_POSTAZIONI, VERSIONE_APPLICAZIONI_ID), and
// answers "OK". A failure answers its error instead.
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.OracleClient;
using System.IO;

namespace EvoDetectOracle
{
    public static class Program
    {
        public static int Main(string[] args)
        {
            var a = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            foreach (string arg in args)
            {
                int i = arg.IndexOf(':');
                if (i > 0) a[arg.Substring(0, i)] = arg.Substring(i + 1);
            }
            string answer;
            try
            {
                using (var conn = new OracleConnection { ConnectionString = "user=" + Arg(a, "USR") + ";password=" + Arg(a, "PSW") + ";data source=" + Arg(a, "SRC") })
                {
                    conn.Open();
                    switch (Arg(a, "OPR").ToUpperInvariant())
                    {
                        case "CHKCON":
                            answer = "ERR:0;SYS:" + (Environment.Is64BitOperatingSystem ? "64" : "32") + ";CLI:" + (Environment.Is64BitProcess ? "64" : "32");
                            break;
                        case "UPDVER":
                            UpdateVersion(conn, long.Parse(Arg(a, "IDP")), Arg(a, "APP"), Arg(a, "VER"), Arg(a, "CHK"));
                            answer = "OK";
                            break;
                        default:
                            answer = "ERR:1;OPR sconosciuta: " + Arg(a, "OPR");
                            break;
                    }
                }
            }
            catch (Exception ex)
            {
                answer = "ERR:1;" + ex.Message.Replace(Environment.NewLine, " ");
            }
            File.WriteAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "EvoDetect.txt"), answer + Environment.NewLine);
            return answer == "OK" || answer.StartsWith("ERR:0;") ? 0 : 1;
        }

        private static string Arg(Dictionary<string, string> a, string name) => a.TryGetValue(name, out string v) ? v : "";

        // One row a workstation and application; the application's version (and checksum) replaces the one recorded.
        private static void UpdateVersion(OracleConnection conn, long idPostazione, string app, string version, string checksum)
        {
            bool found;
            using (var reader = Command(conn, "select IDPOSTAZIONE from VERSIONE_POSTAZIONI where IDPOSTAZIONE = :pIDP and NOME_APPLICAZIONE = :pAPP", ":pIDP", idPostazione, ":pAPP", app).ExecuteReader(CommandBehavior.Default))
                found = reader.Read();
            if (!found)
                Command(conn, "insert into VERSIONE_POSTAZIONI (IDPOSTAZIONE, NOME_APPLICAZIONE, DATA_UPDATE_POSTAZIONE) values (:pIDP, :pAPP, sysdate)", ":pIDP", idPostazione, ":pAPP", app).ExecuteNonQuery();
            Command(conn, "delete from VERSIONE_APPLICAZIONI_ID where NOME_APPLICAZIONE = :pAPP", ":pAPP", app).ExecuteNonQuery();
            Command(conn, "insert into VERSIONE_APPLICAZIONI_ID (NOME_APPLICAZIONE, VERSIONE, CHECKSUM) values (:pAPP, :pVER, :pCHK)", ":pAPP", app, ":pVER", version, ":pCHK", checksum).ExecuteNonQuery();
        }

        private static OracleCommand Command(OracleConnection conn, string sql, params object[] nameValues)
        {
            var cmd = new OracleCommand(sql, conn);
            for (int i = 0; i < nameValues.Length; i += 2) cmd.Parameters.Add(new OracleParameter((string)nameValues[i], nameValues[i + 1]));
            return cmd;
        }
    }
}
