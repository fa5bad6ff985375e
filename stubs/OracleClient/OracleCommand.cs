// Stand-in for System.Data.OracleClient (see the README): commands, parameters, readers, LOBs and the
// adapter, translating what MariaDB's Oracle mode lacks before handing the SQL on to MySqlConnector.
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using MySqlConnector;

namespace System.Data.OracleClient
{
    public sealed class OracleParameter
    {
        private ParameterDirection direction = ParameterDirection.Input;

        public OracleParameter() { }

        public OracleParameter(string name, object value)
        {
            ParameterName = name;
            Value = value;
        }

        public string ParameterName { get; set; } = "";
        public object Value { get; set; }
        public OracleType OracleType { get; set; }

        // The framework's client takes 0 (no direction given) as Input.
        public ParameterDirection Direction
        {
            get { return direction; }
            set { direction = value == 0 ? ParameterDirection.Input : value; }
        }

        internal string BareName => ParameterName.TrimStart(':', '@');
        internal bool IsOutput => Direction == ParameterDirection.Output || Direction == ParameterDirection.InputOutput || Direction == ParameterDirection.ReturnValue;
    }

    public sealed class OracleParameterCollection : IEnumerable<OracleParameter>
    {
        private readonly List<OracleParameter> items = new List<OracleParameter>();

        public OracleParameter Add(OracleParameter parameter)
        {
            items.Add(parameter);
            return parameter;
        }

        public OracleParameter Add(string name, OracleType type)
        {
            return Add(new OracleParameter { ParameterName = name, OracleType = type });
        }

        public OracleParameter this[string name] =>
            items.FirstOrDefault(p => string.Equals(p.BareName, name.TrimStart(':', '@'), StringComparison.OrdinalIgnoreCase))
            ?? throw new IndexOutOfRangeException("Parameter " + name + " not found.");

        public OracleParameter this[int index] => items[index];

        public int Count => items.Count;

        public IEnumerator<OracleParameter> GetEnumerator() => items.GetEnumerator();
        Collections.IEnumerator Collections.IEnumerable.GetEnumerator() => items.GetEnumerator();
    }

    public sealed class OracleCommand : IDisposable
    {
        private static readonly Regex Returning = new Regex(@"\s+returning\s+(.+?)\s+into\s+([:@]?\w+(?:\s*,\s*[:@]?\w+)*)\s*;?\s*$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
        private static readonly Regex Ddl = new Regex(@"^\s*(?:CREATE|ALTER|DROP|RENAME)\b", RegexOptions.IgnoreCase);
        private static readonly Regex UpdateTable = new Regex(@"^\s*UPDATE\s+([\w.$#]+(?:\s+(?!SET\b)\w+)?)\s+SET\b", RegexOptions.IgnoreCase);
        private static readonly Regex ForUpdate = new Regex(@"^\s*select\s+(.+?)\s+from\s+(.+?)\s+where\s+(.+?)\s+for\s+update\s*;?\s*$", RegexOptions.IgnoreCase | RegexOptions.Singleline);

        public OracleCommand(string sql, OracleConnection connection) : this(sql, connection, null) { }

        public OracleCommand(string sql, OracleConnection connection, OracleTransaction transaction)
        {
            CommandText = sql;
            Connection = connection;
            Transaction = transaction;
        }

        public string CommandText { get; set; }
        public CommandType CommandType { get; set; } = CommandType.Text;
        public OracleConnection Connection { get; }
        public OracleTransaction Transaction { get; set; }
        public OracleParameterCollection Parameters { get; } = new OracleParameterCollection();

        // One connection is shared by the program's threads, as Oracle allows: its commands run one at a time.
        public int ExecuteNonQuery()
        {
            lock (Connection) return NonQuery();
        }

        public OracleDataReader ExecuteReader(CommandBehavior behavior)
        {
            // behavior is not used. The whole result is read into a DataTable before the reader is
            // returned. The framework's OracleDataReader fetches rows as Read is called and honors
            // flags such as CommandBehavior.CloseConnection.
            lock (Connection) return Reader();
        }

        internal int Fill(DataTable table)
        {
            lock (Connection) return FillTable(table);
        }

        private int NonQuery()
        {
            if (CommandType == CommandType.StoredProcedure) return ExecuteProcedure();
            // The framework's client sends CommandText to Oracle unchanged. Here Translate first
            // rewrites it for MariaDB, so what runs is the rewritten statement.
            string sql = Translate(CommandText);
            if (Ddl.IsMatch(sql)) Connection.SchemaChanged();
            var m = Returning.Match(sql);
            if (m.Success && m.Index > 0)
            {
                // RETURNING c INTO :p  ->  RETURNING c, read as a result row. MariaDB has no UPDATE .. RETURNING:
                // the update runs, then c is read back from the rows of the update's own WHERE.
                var targets = m.Groups[2].Value.Split(',').Select(t => t.Trim().TrimStart(':', '@')).ToArray();
                string statement = sql.Substring(0, m.Index);
                var update = UpdateTable.Match(statement);
                int updated = -1;
                if (update.Success)
                {
                    using (var cmd = Create(statement)) updated = cmd.ExecuteNonQuery();
                    int where = OwnWhere(statement);
                    // The read-back runs after the update, so it finds the rows that match the
                    // WHERE at that point. A row whose update changes a column that this WHERE
                    // tests is not read back, and when there are several rows, the last one read
                    // sets the parameters. Oracle returns the values of exactly the rows the
                    // update changed.
                    statement = "SELECT " + m.Groups[1].Value + " FROM " + update.Groups[1].Value + (where < 0 ? "" : " " + statement.Substring(where));
                }
                else statement += " RETURNING " + m.Groups[1].Value;
                using (var cmd = Create(statement))
                using (var reader = cmd.ExecuteReader())
                {
                    int rows = 0;
                    while (reader.Read())
                    {
                        rows++;
                        for (int i = 0; i < targets.Length && i < reader.FieldCount; i++)
                            Parameters[targets[i]].Value = Oracle(reader.GetValue(i));
                    }
                    return update.Success ? updated : rows;
                }
            }
            using (var cmd = Create(sql))
                return cmd.ExecuteNonQuery();
        }

        private OracleDataReader Reader()
        {
            string sql = Translate(CommandText);
            var table = new DataTable();
            using (var cmd = Create(sql))
                Fill(cmd, table, sql);
            var m = ForUpdate.Match(sql);
            return new OracleDataReader(table, m.Success ? new LobSource(this, m.Groups[2].Value, m.Groups[3].Value) : null);
        }

        public void Dispose() { }

        private int FillTable(DataTable table)
        {
            string sql = Translate(CommandText);
            using (var cmd = Create(sql))
                return Fill(cmd, table, sql);
        }

        private int ExecuteProcedure()
        {
            using (var cmd = new MySqlCommand(CommandText.Trim(), Connection.Inner, Transaction?.Inner) { CommandType = CommandType.StoredProcedure })
            {
                foreach (var p in Parameters)
                    cmd.Parameters.Add(new MySqlParameter("@" + p.BareName, p.Value ?? DBNull.Value) { Direction = p.Direction });
                int rows = cmd.ExecuteNonQuery();
                foreach (var p in Parameters.Where(p => p.IsOutput))
                    p.Value = Oracle(cmd.Parameters["@" + p.BareName].Value);
                return rows;
            }
        }

        internal MySqlCommand Create(string sql)
        {
            var cmd = new MySqlCommand(sql, Connection.Inner, Transaction?.Inner);
            foreach (var p in Parameters.Where(p => !p.IsOutput || p.Direction == ParameterDirection.InputOutput))
                if (!cmd.Parameters.Contains("@" + p.BareName)) // a name given twice binds once
                    cmd.Parameters.AddWithValue("@" + p.BareName, p.Value ?? DBNull.Value);
            return cmd;
        }

        private static int Fill(MySqlCommand cmd, DataTable table, string sql)
        {
            using (var reader = cmd.ExecuteReader())
            {
                var columns = new DataColumn[reader.FieldCount];
                var numeric = new bool[reader.FieldCount];
                for (int i = 0; i < reader.FieldCount; i++)
                {
                    string name = reader.GetName(i);
                    // Oracle gives unquoted names in upper case; a quoted alias keeps its case.
                    if (sql.IndexOf("\"" + name + "\"", StringComparison.Ordinal) < 0) name = name.ToUpperInvariant();
                    var type = reader.GetFieldType(i);
                    numeric[i] = IsNumber(type);
                    if (numeric[i]) type = typeof(decimal);
                    var column = table.Columns.Contains(name) ? table.Columns[name] : null;
                    if (column == null || columns.Contains(column))
                    {
                        string unique = name;
                        for (int n = 1; table.Columns.Contains(unique); n++) unique = name + n;
                        column = table.Columns.Add(unique, type);
                    }
                    columns[i] = column;
                }
                int rows = 0;
                table.BeginLoadData();
                while (reader.Read())
                {
                    var row = table.NewRow();
                    for (int i = 0; i < columns.Length; i++)
                    {
                        object v = reader.GetValue(i);
                        row[columns[i]] = numeric[i] && !(v is DBNull) ? Number(v) : v;
                    }
                    table.Rows.Add(row);
                    rows++;
                }
                table.EndLoadData();
                table.AcceptChanges();
                return rows;
            }
        }

        private static bool IsNumber(Type t) =>
            t == typeof(short) || t == typeof(int) || t == typeof(long) || t == typeof(ushort) || t == typeof(uint) ||
            t == typeof(ulong) || t == typeof(sbyte) || t == typeof(byte) || t == typeof(double) || t == typeof(float) ||
            t == typeof(decimal);

        private static object Oracle(object v) => v != null && !(v is DBNull) && IsNumber(v.GetType()) ? Number(v) : v;

        // Oracle NUMBER carries no trailing zeros (750, not 750.00).
        private static decimal Number(object v) => Convert.ToDecimal(v) / 1.000000000000000000000000000000000m;

        // Binds written :name become @name (only names of this command's parameters, so that
        // :NEW/:OLD in trigger bodies stay); name@dblink_x becomes x.name; empty_blob() becomes ''; a column LEFT/RIGHT is quoted;
        // then object types and table functions (ObjectTypes), (+) joins (OuterJoin) and the other rewrites (SqlRewrite).
        private string Translate(string sql)
        {
            var names = new HashSet<string>(Parameters.Select(p => p.BareName), StringComparer.OrdinalIgnoreCase);
            var code = new Regex(@"(?<![\w:]):\s*(\w+)"); // Oracle also takes a bind written ": name"
            var sb = new StringBuilder();
            foreach (var (text, literal) in Segments(sql))
            {
                if (literal) { sb.Append(text); continue; }
                string s = code.Replace(text, m => names.Contains(m.Groups[1].Value) ? "@" + m.Groups[1].Value : m.Value);
                s = Regex.Replace(s, @"\b(\w+)\.(nextval|currval)@dblink_(\w+)", "$3.$1.$2", RegexOptions.IgnoreCase); // seq.nextval@dblink_x
                s = Regex.Replace(s, @"\b(\w+)@dblink_(\w+)", "$2.$1", RegexOptions.IgnoreCase);
                s = Regex.Replace(s, @"\bempty_[bc]lob\s*\(\s*\)", "''", RegexOptions.IgnoreCase);
                // LEFT and RIGHT are reserved in MariaDB: as a column name (no function call, no join) they are quoted
                s = Regex.Replace(s, @"(?<![\w$#@:""])\b(LEFT|RIGHT)\b(?!\s*\()(?!\s+(?:OUTER\s+)?JOIN\b)", "\"$1\"", RegexOptions.IgnoreCase);
                // DELETE FROM t alias WHERE ..: MariaDB 10.11 takes a table alias only in its multi-table form DELETE FROM alias USING t alias
                if (sb.Length == 0) s = Regex.Replace(s, @"^(\s*DELETE\s+FROM\s+)([\w.$#]+)\s+(?!WHERE\b)(\w+)(?=\s+WHERE\b)", "$1$3 USING $2 $3", RegexOptions.IgnoreCase);
                sb.Append(s);
            }
            var dates = new HashSet<string>(Parameters.Where(p => p.Value is DateTime).Select(p => p.BareName), StringComparer.OrdinalIgnoreCase);
            string typed = ObjectTypes.Translate(sb.ToString(), Types, TableFunction, out bool readsTableFunction);
            string translated = SqlRewrite.Translate(OuterJoin.Translate(typed), dates, name => Connection.IsDateColumn(name, Transaction?.Inner), IndexTable);
            // MariaDB 10.11 loses the column of a derived table merged into a correlated subquery (as in the queries of
            // 009's stock simulation functions): a statement reading a table function runs with derived tables materialized
            return readsTableFunction ? "SET STATEMENT optimizer_switch='derived_merge=off' FOR " + translated : translated;
        }

        // The object types of a schema (null: this one) by name (ObjectTypes).
        private IDictionary<string, ObjectTypes.OraType> Types(string schema)
        {
            var types = new Dictionary<string, ObjectTypes.OraType>(StringComparer.OrdinalIgnoreCase);
            using (var cmd = new MySqlCommand("SELECT type_name, attributes, elem_type FROM stubs_meta.ora_types WHERE owner = IFNULL(LOWER(@s), DATABASE())", Connection.Inner, Transaction?.Inner))
            {
                cmd.Parameters.AddWithValue("@s", (object)schema ?? DBNull.Value);
                using (var reader = cmd.ExecuteReader())
                    while (reader.Read())
                        types[reader.GetString(0)] = new ObjectTypes.OraType { Attributes = reader.IsDBNull(1) ? null : reader.GetString(1), Element = reader.IsDBNull(2) ? null : reader.GetString(2) };
            }
            return types;
        }

        // The collection type a table function of a schema (null: this one) returns, null when it is none (ObjectTypes).
        private string TableFunction(string schema, string name)
        {
            using (var cmd = new MySqlCommand("SELECT ROUTINE_COMMENT FROM information_schema.ROUTINES WHERE ROUTINE_SCHEMA = IFNULL(LOWER(@s), DATABASE()) " +
                "AND ROUTINE_NAME = @n AND ROUTINE_TYPE = 'FUNCTION' LIMIT 1", Connection.Inner, Transaction?.Inner))
            {
                cmd.Parameters.AddWithValue("@s", (object)schema ?? DBNull.Value);
                cmd.Parameters.AddWithValue("@n", name);
                string comment = cmd.ExecuteScalar() as string;
                return string.IsNullOrEmpty(comment) ? null : comment;
            }
        }

        // The schema.table of an index (Oracle names an index without its table), null when there is none.
        private string IndexTable(string schema, string index)
        {
            using (var cmd = new MySqlCommand("SELECT CONCAT(TABLE_SCHEMA, '.', TABLE_NAME) FROM information_schema.STATISTICS " +
                "WHERE TABLE_SCHEMA = IFNULL(LOWER(@s), DATABASE()) AND INDEX_NAME = @i LIMIT 1", Connection.Inner, Transaction?.Inner))
            {
                cmd.Parameters.AddWithValue("@s", (object)schema ?? DBNull.Value);
                cmd.Parameters.AddWithValue("@i", index);
                return cmd.ExecuteScalar() as string;
            }
        }

        // Splits SQL into code and quoted parts ('...' strings, "..." names, comments).
        internal static IEnumerable<(string, bool)> Segments(string sql)
        {
            int i = 0, start = 0;
            while (i < sql.Length)
            {
                char c = sql[i];
                string close = c == '\'' ? "'" : c == '"' ? "\"" : c == '-' && At(sql, i, "--") ? "\n" : c == '/' && At(sql, i, "/*") ? "*/" : null;
                if (close == null) { i++; continue; }
                if (i > start) yield return (sql.Substring(start, i - start), false);
                int end = sql.IndexOf(close, i + 1 + (close == "*/" ? 1 : 0), StringComparison.Ordinal);
                while (close == "'" && end >= 0 && end + 1 < sql.Length && sql[end + 1] == '\'')
                    end = sql.IndexOf(close, end + 2, StringComparison.Ordinal);
                end = end < 0 ? sql.Length : end + close.Length;
                yield return (sql.Substring(i, end - i), true);
                i = start = end;
            }
            if (start < sql.Length) yield return (sql.Substring(start), false);
        }

        // Where the statement's own WHERE starts (outside parentheses and literals), -1 when it has none.
        private static int OwnWhere(string sql)
        {
            int pos = 0, depth = 0;
            foreach (var (text, literal) in Segments(sql))
            {
                for (int i = 0; !literal && i < text.Length; i++)
                {
                    if (text[i] == '(') depth++;
                    else if (text[i] == ')') depth--;
                    else if (depth == 0 && string.Compare(text, i, "WHERE", 0, 5, StringComparison.OrdinalIgnoreCase) == 0
                        && (i == 0 || !char.IsLetterOrDigit(text[i - 1]) && text[i - 1] != '_')
                        && (i + 5 == text.Length || !char.IsLetterOrDigit(text[i + 5]) && text[i + 5] != '_'))
                        return pos + i;
                }
                pos += text.Length;
            }
            return -1;
        }

        private static bool At(string s, int i, string what) => string.CompareOrdinal(s, i, what, 0, what.Length) == 0;

        internal sealed class LobSource
        {
            internal readonly OracleCommand Command;
            internal readonly string Table, Where;

            internal LobSource(OracleCommand command, string table, string where)
            {
                Command = command;
                Table = table;
                Where = where;
            }
        }
    }

    public sealed class OracleDataReader : IDisposable
    {
        private readonly DataTable table;
        private readonly OracleCommand.LobSource lobSource;
        private int index = -1;

        internal OracleDataReader(DataTable table, OracleCommand.LobSource lobSource)
        {
            this.table = table;
            this.lobSource = lobSource;
        }

        public bool Read() => ++index < table.Rows.Count;

        public OracleLob GetOracleLob(int i)
        {
            // Here only a row read by a single-table SELECT .. WHERE .. FOR UPDATE gives a LOB,
            // even just for reading. The framework's reader gives an OracleLob for a LOB column of
            // any query; only writing needs the row locked in a transaction.
            if (lobSource == null || index < 0 || index >= table.Rows.Count)
                throw new InvalidOperationException("No LOB row selected FOR UPDATE.");
            var value = table.Rows[index][i] as byte[] ?? new byte[0];
            return new OracleLob(lobSource, table.Columns[i].ColumnName, value);
        }

        public void Dispose() => table.Dispose();
    }

    // A BLOB locator of a row selected FOR UPDATE: each write stores the new content in that row.
    public sealed class OracleLob
    {
        private readonly OracleCommand.LobSource source;
        private readonly string column;
        private byte[] content;

        internal OracleLob(OracleCommand.LobSource source, string column, byte[] content)
        {
            this.source = source;
            this.column = column;
            this.content = content;
        }

        public long Position { get; set; }

        /// <summary>
        /// Each call rewrites the whole column with an UPDATE that uses the SELECT's FROM and WHERE
        /// text. Every write therefore sends the full content and changes every row that WHERE
        /// matches, and a write past the end leaves zero bytes in the gap. The framework's
        /// OracleLob writes through the locator of its own row.
        /// </summary>
        public void Write(byte[] buffer, int offset, int count)
        {
            var next = new byte[Math.Max(content.Length, Position + count)];
            Array.Copy(content, next, content.Length);
            Array.Copy(buffer, offset, next, Position, count);
            lock (source.Command.Connection)
                using (var cmd = source.Command.Create("UPDATE " + source.Table + " SET " + column + " = @lob_content WHERE " + source.Where))
                {
                    cmd.Parameters.AddWithValue("@lob_content", next);
                    cmd.ExecuteNonQuery();
                }
            content = next;
            Position += count;
        }
    }

    public sealed class OracleDataAdapter : IDisposable
    {
        private readonly OracleCommand command;

        public OracleDataAdapter(OracleCommand command)
        {
            this.command = command;
        }

        public int Fill(DataTable table) => command.Fill(table);

        // The adapter holds nothing of its own: the command stays its caller's to dispose.
        public void Dispose() { }
    }
}
