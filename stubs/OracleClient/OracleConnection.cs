// Stand-in for System.Data.OracleClient (see the README): the types and members that the suite calls,
// handing on to MySqlConnector against MariaDB in sql_mode=ORACLE. The data source alias picks the server
// through EV_DB_HOST / EV_DB_PORT (default the local stand-in, 127.0.0.1:3391, whose server runs in Oracle
// mode); the Oracle user picks the database of that name, as an Oracle user is its schema (EV_DB_SCHEMA_<ALIAS>
// sends one alias to a database of its own, as a branch has).
using System.Collections.Generic;
using System.Data.Common;
using MySqlConnector;

namespace System.Data.OracleClient
{
    public enum OracleType
    {
        Int32 = 28,
    }

    public sealed class OracleConnection : IDisposable
    {
        private string connectionString = "";
        internal MySqlConnection Inner;
        private HashSet<string> dateColumns;

        public OracleConnection() { }

        public string ConnectionString
        {
            get { return connectionString; }
            set { connectionString = value ?? ""; }
        }

        public ConnectionState State => Inner == null ? ConnectionState.Closed : Inner.State;

        public void Open()
        {
            if (Inner != null && Inner.State == ConnectionState.Open) return;
            Inner = new MySqlConnection(MapConnectionString(connectionString));
            Inner.Open();
            dateColumns = null;
        }

        public void Close()
        {
            lock (this) Inner?.Close();
        }

        public void Dispose()
        {
            Inner?.Dispose();
        }

        public static void ClearPool(OracleConnection connection)
        {
            if (connection?.Inner != null) MySqlConnection.ClearPool(connection.Inner);
        }

        public OracleTransaction BeginTransaction()
        {
            // Oracle's isolation: a reader never waits for a writer, and a locking read keeps only the rows it matched;
            // like the connection's commands, its transaction calls wait for another thread's command to end
            lock (this) return new OracleTransaction(this, Inner.BeginTransaction(IsolationLevel.ReadCommitted));
        }

        // Whether the schema holds a column of this name as a date in every table and view that has one (the
        // names are read once, again after DDL): Oracle's date arithmetic on such columns is rewritten (SqlRewrite).
        internal bool IsDateColumn(string name, MySqlTransaction transaction)
        {
            if (dateColumns == null)
            {
                var names = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
                using (var cmd = new MySqlCommand("SELECT UPPER(COLUMN_NAME) FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = DATABASE() " +
                    "GROUP BY UPPER(COLUMN_NAME) HAVING MIN(DATA_TYPE IN ('date', 'datetime', 'timestamp')) = 1", Inner, transaction))
                using (var reader = cmd.ExecuteReader())
                    while (reader.Read()) names.Add(reader.GetString(0));
                dateColumns = names;
            }
            return dateColumns.Contains(name);
        }

        internal void SchemaChanged() => dateColumns = null;

        internal static string MapConnectionString(string oracle)
        {
            string user = null, alias = "";
            foreach (var pair in SplitPairs(oracle))
            {
                var key = pair.Key.Replace(" ", "").ToLowerInvariant();
                if (key == "user" || key == "userid" || key == "uid" || key == "username") user = pair.Value.Trim();
                if (key == "datasource") alias = pair.Value.Trim();
            }
            // a branch's alias may name a database of its own: EV_DB_SCHEMA_<ALIAS>=database
            string schema = Environment.GetEnvironmentVariable("EV_DB_SCHEMA_" + alias.ToUpperInvariant());
            if (string.IsNullOrEmpty(user)) throw new InvalidOperationException("ORA-01017: invalid username/password; logon denied");
            var b = new MySqlConnectionStringBuilder
            {
                Server = Environment.GetEnvironmentVariable("EV_DB_HOST") ?? "127.0.0.1",
                Port = uint.Parse(Environment.GetEnvironmentVariable("EV_DB_PORT") ?? "3391"),
                UserID = Environment.GetEnvironmentVariable("EV_DB_USER") ?? "ev",
                Password = Environment.GetEnvironmentVariable("EV_DB_PASSWORD") ?? "",
                Database = string.IsNullOrEmpty(schema) ? user.ToLowerInvariant() : schema,
                AllowUserVariables = true,
                IgnoreCommandTransaction = true,
                ConvertZeroDateTime = true,
                TreatTinyAsBoolean = false,
                NoBackslashEscapes = true,
                GuidFormat = MySqlGuidFormat.None,
                CharacterSet = "utf8mb4",
                DefaultCommandTimeout = 0,
            };
            return b.ConnectionString;
        }

        private static IEnumerable<KeyValuePair<string, string>> SplitPairs(string cs)
        {
            int depth = 0, start = 0;
            for (int i = 0; i <= cs.Length; i++)
            {
                char c = i < cs.Length ? cs[i] : ';';
                if (c == '(') depth++;
                else if (c == ')') depth--;
                else if (c == ';' && depth == 0)
                {
                    var part = cs.Substring(start, i - start);
                    start = i + 1;
                    int eq = part.IndexOf('=');
                    if (eq > 0) yield return new KeyValuePair<string, string>(part.Substring(0, eq).Trim(), part.Substring(eq + 1));
                }
            }
        }
    }

    public sealed class OracleTransaction : DbTransaction
    {
        private readonly OracleConnection connection;
        internal readonly MySqlTransaction Inner;

        internal OracleTransaction(OracleConnection connection, MySqlTransaction inner)
        {
            this.connection = connection;
            Inner = inner;
        }

        public new OracleConnection Connection => connection;
        protected override DbConnection DbConnection => connection.Inner;
        public override IsolationLevel IsolationLevel => Inner.IsolationLevel;
        public override void Commit() { lock (connection) Inner.Commit(); }
        public override void Rollback() { lock (connection) Inner.Rollback(); }

        protected override void Dispose(bool disposing)
        {
            if (disposing) lock (connection) Inner.Dispose();
            base.Dispose(disposing);
        }
    }
}
