// Stand-in for the Oracle SQL that MariaDB's Oracle mode takes wrongly or not at all (see the README): small
// rewrites of a statement's code, its string literals, quoted names and comments being masked first.
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace System.Data.OracleClient
{
    internal static class SqlRewrite
    {
        private const RegexOptions Options = RegexOptions.IgnoreCase | RegexOptions.Singleline | RegexOptions.CultureInvariant;

        // parentheses with what they hold, nested ones included
        private const string Group = @"\((?>[^()]+|\((?<d>)|\)(?<-d>))*(?(d)(?!))\)";
        // an expression known to be a date (a bind is one when its value is a DateTime)
        private const string DateValue = @"\b(?:SYSDATE|CURRENT_DATE)\b|\b(?:TRUNC|TO_DATE)\s*" + Group + @"|@(?<bind>\w+)\b";

        private static readonly Regex Masked = new Regex("\u0001(\\d+)\u0002");
        private static readonly Regex Systimestamp = new Regex(@"\bSYSTIMESTAMP\b", Options);
        private static readonly Regex User = new Regex(@"(?<![\w.$#@:]|\bAS\s+)USER\b(?!\s*[.(@$#])(?<item>(?<=\bSELECT\s+USER)(?=\s*(?:,|FROM\b)))?", Options);
        private static readonly Regex Semantics = new Regex(@"\(\s*(\d+)\s+(?:BYTE|CHAR)\s*\)", Options);
        private static readonly Regex ForceView = new Regex(@"\bCREATE\s+(OR\s+REPLACE\s+)?(?:NO)?FORCE\s+VIEW\b", Options);
        private static readonly Regex Sequence = new Regex(@"^\s*CREATE\s+SEQUENCE\b", Options);
        private static readonly Regex SequenceOrder = new Regex(@"\s+(?:NO)?ORDER\b", Options);
        private static readonly Regex MaxValue = new Regex(@"\bMAXVALUE\s+(\d+(?:\.\d*)?(?:E\+?\d+)?)", Options);
        private static readonly Regex Modify = new Regex(@"^(\s*ALTER\s+TABLE\s+[\w.$#]+\s+MODIFY)\s*(" + Group + @")\s*;?\s*$", Options);
        private static readonly Regex Table = new Regex(@"^\s*(?:CREATE\s+TABLE|ALTER\s+TABLE)\b", Options);
        private static readonly Regex DropConstraint = new Regex(@"^(\s*ALTER\s+TABLE\s+(?:\w+\.)?(\w+)\s+DROP\s+)CONSTRAINT\s+(\w+)(?:\s+CASCADE)?", Options);
        private static readonly Regex ConstraintState = new Regex(@"(?<=\)|\bNULL)\s+ENABLE(?:\s+(?:NO)?VALIDATE)?\b", Options);
        private static readonly Regex TableAttributes = new Regex(@"\)((?:\s+(?:NO)?(?:LOGGING|COMPRESS|CACHE|PARALLEL|MONITORING))+)\s*;?\s*$", Options);
        private static readonly Regex CreateIndex = new Regex(@"^(\s*CREATE\s+(?:UNIQUE\s+)?INDEX\s+)\w+\.", Options);
        private static readonly Regex IndexByName = new Regex(@"^\s*(DROP|ALTER)\s+INDEX\s+(?:(\w+)\.)?(\w+)(\s+REBUILD)?\s*;?\s*$", Options);
        private static readonly Regex Routine = new Regex(@"^\s*CREATE\s+(?:OR\s+REPLACE\s+)?(?:TRIGGER|FUNCTION|PROCEDURE|PACKAGE)\b", Options);
        private static readonly Regex UpdateReturning = new Regex(@"\b(UPDATE\s+)([\w.$#]+)(\s+SET\s.*?)(\s+WHERE\s.*?)?\s+RETURNING\s+(.+?)\s+INTO\s+([\w\s,]+?)\s*;", Options);
        private static readonly Regex Pivot = new Regex(@"\)\s*(?<alias>(?!PIVOT\b)\w+\s*)?PIVOT\s*\(\s*(?<agg>\w+\s*\(\s*(?<val>\w+)\s*\))(?:\s+AS\s+(?<aggAlias>\w+))?\s+FOR\s+\(?\s*(?<col>\w+)\s*\)?\s+IN\s*\((?<list>[^()]*)\)\s*\)(?<next>\s*\w+)?", Options);
        private static readonly Regex ListAgg = new Regex(@"\bLISTAGG\s*(" + Group + @")\s*WITHIN\s+GROUP\s*\(\s*ORDER\s+BY\s+((?>[^()]+|\((?<d>)|\)(?<-d>))*(?(d)(?!)))\)", Options);
        private static readonly Regex ToChar = new Regex(@"\bTO_CHAR\s*(" + Group + ")", Options);
        private static readonly Regex DateLike = new Regex(@"(?<left>\b(?:TRUNC|TO_DATE)\s*" + Group + @"|[\w.$#@]+)\s+(?<not>NOT\s+)?LIKE\s+(?<right>" + DateValue + ")", Options);
        private static readonly Regex DateStart = new Regex(@"(?<![-+*/]\s*)(?:\b(?:SYSDATE|CURRENT_DATE)\b|(?<call>\b(?:TRUNC|TO_DATE)\s*)(?=\()|@(?<bind>\w+)\b|(?<![\w.$#@:])(?<column>[A-Z_][\w$#]*(?:\.[A-Z_][\w$#]*)*)(?=\s*[-+]))", Options);
        private static readonly Regex Name = new Regex(@"\G(?!(?:INTERVAL|NULL|CASE|SELECT|PRIOR|DISTINCT|NOT|EXISTS)\b)[A-Z_][\w$#]*(?:\.[A-Z_][\w$#]*)*(?![\w$#.(@])", Options);
        private static readonly Regex Sign = new Regex(@"\G\s*([+-])\s*");
        private static readonly Regex Times = new Regex(@"\G\s*[*/]\s*");
        private static readonly Regex Number = new Regex(@"\G(?:\d+(?:\.\d*)?|\.\d+)(?![\w.])");
        private static readonly Regex Bind = new Regex(@"\G[@:](\w+)(?![\w.(])");
        private static readonly Regex OrderKeys = new Regex(@"\bFROM\b|\bORDER\s+BY\b|(?<set>\b(?:UNION|MINUS|INTERSECT|EXCEPT)\b)", Options);
        private static readonly Regex Trigger = new Regex(@"^(\s*CREATE\s+(?:OR\s+REPLACE\s+)?TRIGGER\s+)([\w.$#]+)(\s+(?:BEFORE|AFTER)\s+)(.+?)(\s+ON\s+[\w.$#]+\s+FOR\s+EACH\s+ROW\b)(.*)$", Options);
        private static readonly Regex GroupByNumber = new Regex(@"(?<=\bGROUP\s+BY\s+(?:(?:(?!\b(?:HAVING|ORDER|UNION|MINUS|SELECT|FROM|WHERE)\b)[^()])*?,\s*)?)(?<![\w.])\d+(?![\w.])(?=\s*(?:,|\)|$|\b(?:HAVING|ORDER|UNION|MINUS)\b))", Options);
        private static readonly Regex TriggerEvent = new Regex(@"^(INSERT|UPDATE|DELETE)(?:\s+OF\s+(.+))?$", Options);

        // what is known to be a date: the binds (without '@') whose value is one, the columns the dictionary holds as one
        private sealed class Dates
        {
            internal ICollection<string> Binds;
            internal Func<string, bool> Column;

            internal bool Named(string name) => Regex.IsMatch(name, @"^(?:SYSDATE|CURRENT_DATE|SYSTIMESTAMP|CURRENT_TIMESTAMP)$", Options)
                || Column(name.Substring(name.LastIndexOf('.') + 1));
        }

        /// <summary>The SQL with the rewrites below; dateBinds names the binds (without '@') whose value is a date,
        /// dateColumn tells whether a column name is a date, indexTable gives the table of an index (schema, name).</summary>
        internal static string Translate(string sql, ICollection<string> dateBinds, Func<string, bool> dateColumn, Func<string, string, string> indexTable)
        {
            if (string.IsNullOrEmpty(sql)) return sql;
            var literals = new List<string>();
            var sb = new StringBuilder();
            foreach (var (text, literal) in OracleCommand.Segments(sql))
            {
                if (!literal) { sb.Append(text); continue; }
                sb.Append('\u0001').Append(literals.Count).Append('\u0002');
                literals.Add(text);
            }
            string s = sb.ToString();

            // DDL: VARCHAR2(n BYTE|CHAR), FORCE views, sequences beyond MariaDB's range and [NO]ORDER, MODIFY ( ... ),
            // constraint states and table attributes
            s = Semantics.Replace(s, "($1)");
            s = ForceView.Replace(s, "CREATE $1VIEW");
            if (Sequence.IsMatch(s))
            {
                s = SequenceOrder.Replace(s, "");
                s = MaxValue.Replace(s, m => double.Parse(m.Groups[1].Value, CultureInfo.InvariantCulture) >= long.MaxValue ? "NOMAXVALUE" : m.Value);
            }
            s = Modify.Replace(s, m => m.Groups[1].Value + " " + string.Join(", MODIFY ", Arguments(m.Groups[2].Value)));
            if (Table.IsMatch(s))
            {
                // the dictionary calls a primary key PK_<table>; Oracle's CASCADE also drops the keys pointing at it
                s = DropConstraint.Replace(s, m => m.Groups[3].Value.Equals("PK_" + m.Groups[2].Value, StringComparison.OrdinalIgnoreCase)
                    ? m.Groups[1].Value + "PRIMARY KEY" : m.Groups[1].Value + "CONSTRAINT " + m.Groups[3].Value);
                s = ConstraintState.Replace(s, "");
                s = TableAttributes.Replace(s, ")");
            }
            // an index is named without schema and dropped or rebuilt (the whole table) through its table
            s = CreateIndex.Replace(s, "$1");
            s = IndexByName.Replace(s, m =>
            {
                string table = indexTable(m.Groups[2].Success ? m.Groups[2].Value : null, m.Groups[3].Value);
                if (table == null) return m.Value;
                return m.Groups[4].Success ? "ALTER TABLE " + table + " FORCE" : "DROP INDEX " + m.Groups[3].Value + " ON " + table;
            });
            if (Routine.IsMatch(s))
            {
                // in stored code NOWAIT is refused (such a lock waits), and UPDATE .. RETURNING e INTO v (MariaDB has
                // none) reads e back after the update (NULL when no row)
                s = Regex.Replace(s, @"\bFOR\s+UPDATE\s+NOWAIT\b", "FOR UPDATE", Options);
                s = UpdateReturning.Replace(s, m => m.Groups[1].Value + m.Groups[2].Value + m.Groups[3].Value + m.Groups[4].Value
                    + "; SELECT " + string.Join(", ", Arguments("(" + m.Groups[5].Value + ")").Select(e => "MAX(" + e + ")")) + " INTO " + m.Groups[6].Value
                    + " FROM " + m.Groups[2].Value + m.Groups[4].Value + ";");
            }
            s = Systimestamp.Replace(s, "CURRENT_TIMESTAMP(6)");
            // the pseudo-column USER: the schema (an Oracle user is its schema)
            s = User.Replace(s, m => "UPPER(DATABASE())" + (m.Groups["item"].Success ? " AS \"USER\"" : ""));
            s = Regex.Replace(s, @"(?<=\bAS\s+)CURRENT_USER\b", "\"CURRENT_USER\"", Options);
            // DELETE table WHERE ..: Oracle's FROM is optional
            s = Regex.Replace(s, @"^(\s*DELETE\s+)(?!FROM\b)(?=[\w.]+)", "$1FROM ", Options);

            // LISTAGG(x, sep) WITHIN GROUP (ORDER BY y)  ->  GROUP_CONCAT(x ORDER BY y SEPARATOR sep)
            s = ListAgg.Replace(s, m =>
            {
                var args = Arguments(m.Groups[1].Value);
                return "GROUP_CONCAT(" + args[0] + " ORDER BY " + m.Groups[2].Value.Trim() + " SEPARATOR " + (args.Count > 1 ? args[1] : "''") + ")";
            });

            // TO_CHAR takes numbers too in Oracle: ORA_TO_CHAR(x, mask), the mask NULL when none is given
            while (ToChar.IsMatch(s))
                s = ToChar.Replace(s, m => "ORA_TO_CHAR" + (Arguments(m.Groups[1].Value).Count == 1 ? m.Groups[1].Value.Remove(m.Groups[1].Length - 1) + ", NULL)" : m.Groups[1].Value));

            // date LIKE date: Oracle compares both as text of the day
            s = DateLike.Replace(s, m => m.Groups["bind"].Success && !dateBinds.Contains(m.Groups["bind"].Value)
                ? m.Value
                : "TRUNC(" + m.Groups["left"].Value + ")" + (m.Groups["not"].Success ? " <> " : " = ") + "TRUNC(" + m.Groups["right"].Value + ")");

            // GROUP BY .., 0, ..: a number there is a constant to Oracle, a select item's position to MariaDB
            s = GroupByNumber.Replace(s, "0+$0");
            s = OrderBySelectItems(s);
            s = DateArithmetic(s, new Dates { Binds = dateBinds, Column = dateColumn });
            for (Match m = Pivot.Match(s); m.Success; m = Pivot.Match(s, m.Index + 1))
                s = PivotQuery(s, m);
            s = SplitTrigger(s);
            return Masked.Replace(s, m => literals[int.Parse(m.Groups[1].Value)]);
        }

        // SELECT t.c, .. FROM .. ORDER BY f(c): Oracle takes a bare name in ORDER BY for the select item of that
        // name, MariaDB refuses it inside an expression when two tables of the FROM have it: the name gets the
        // item's table (the statement's own SELECT only, not one of a UNION)
        private static string OrderBySelectItems(string s)
        {
            Match select = Regex.Match(s, @"^\s*SELECT\s+(?:DISTINCT\s+)?", Options);
            if (!select.Success) return s;
            var keys = new List<Match>();
            int depth = 0, at = 0;
            foreach (Match k in OrderKeys.Matches(s))
            {
                for (; at < k.Index; at++) depth += s[at] == '(' ? 1 : s[at] == ')' ? -1 : 0;
                if (depth == 0) keys.Add(k);
            }
            Match from = keys.FirstOrDefault(k => k.Value.StartsWith("F", StringComparison.OrdinalIgnoreCase));
            Match order = keys.LastOrDefault(k => k.Value.StartsWith("O", StringComparison.OrdinalIgnoreCase));
            if (from == null || order == null || order.Index < from.Index || keys.Any(k => k.Groups["set"].Success)) return s;
            var items = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            foreach (string item in Arguments("(" + s.Substring(select.Length, from.Index - select.Length) + ")"))
            {
                Match q = Regex.Match(item, @"^([A-Z_][\w$#]*)\.([A-Z_][\w$#]*)(?:\s+(?:AS\s+)?\2)?$", Options);
                if (q.Success) items[q.Groups[2].Value] = items.ContainsKey(q.Groups[2].Value) ? null : q.Groups[1].Value + "." + q.Groups[2].Value;
            }
            if (items.Count == 0) return s;
            int start = order.Index + order.Length;
            return s.Substring(0, start) + Regex.Replace(s.Substring(start), @"(?<![\w$#.@:""])[A-Z_][\w$#]*(?![\w$#]|\s*[.(])",
                m => items.TryGetValue(m.Value, out string column) && column != null ? column : m.Value, Options);
        }

        // date + n, date - n (n in days: a number, a bind, numbers and binds in parentheses, a column that is no date,
        // times or divided by such) -> date + INTERVAL ROUND(n * 86400) SECOND; the numbers turn double so that
        // 1/86400 is not rounded
        private static string DateArithmetic(string s, Dates dates)
        {
            foreach (Match m in DateStart.Matches(s).Cast<Match>().Reverse())
            {
                if (m.Groups["bind"].Success && !dates.Binds.Contains(m.Groups["bind"].Value)) continue;
                if (m.Groups["column"].Success && !dates.Named(m.Groups["column"].Value)) continue;
                int end = m.Groups["call"].Success ? Close(s, m.Index + m.Length) : m.Index + m.Length;
                if (end < 0) continue;
                var sb = new StringBuilder(s.Substring(m.Index, end - m.Index));
                int pos = end;
                while (true)
                {
                    Match sign = Sign.Match(s, pos);
                    int termEnd = sign.Success ? Term(s, sign.Index + sign.Length, dates, sign.Groups[1].Value == "+") : -1;
                    if (termEnd < 0) break;
                    string term = Regex.Replace(s.Substring(sign.Index + sign.Length, termEnd - sign.Index - sign.Length),
                        @"(?<![\w.@:])(\d+(?:\.\d*)?|\.\d+)(?![\w.])", "$1e0");
                    sb.Append(' ').Append(sign.Groups[1].Value).Append(" INTERVAL ROUND((").Append(term).Append(") * 86400) SECOND");
                    pos = termEnd;
                }
                if (pos > end) s = s.Substring(0, m.Index) + sb + s.Substring(pos);
            }
            return s;
        }

        // (SELECT a, b, k, v FROM ..) [x] PIVOT (AGG(v) [AS g] FOR k IN (k1 AS n1, ..))  ->  (SELECT a, b, AGG(CASE WHEN
        // k = k1 THEN v END) AS n1[_g], .. FROM (SELECT ..) x GROUP BY a, b) ora_pivot; unchanged when the source
        // query's columns are not plain names
        private static string PivotQuery(string s, Match m)
        {
            int open = m.Index;
            for (int depth = 0; open >= 0; open--)
            {
                if (s[open] == ')') depth++;
                else if (s[open] == '(' && --depth == 0) break;
            }
            if (open < 0) return s;
            var select = Regex.Match(s.Substring(open, m.Index + 1 - open), @"^\(\s*SELECT\s+(?:DISTINCT\s+)?(.*?)\s+FROM\b", Options);
            if (!select.Success) return s;
            var names = new List<string>();
            foreach (string item in Arguments("(" + select.Groups[1].Value + ")"))
            {
                Match name = Regex.Match(item, @"^(?:[\w.$#]*\.)?(\w+)$|^.*\s(?:AS\s+)?(\w+)$", Options);
                if (!name.Success) return s;
                names.Add(name.Groups[1].Success ? name.Groups[1].Value : name.Groups[2].Value);
            }
            string key = m.Groups["col"].Value, value = m.Groups["val"].Value;
            var columns = new List<string>();
            foreach (string item in Arguments("(" + m.Groups["list"].Value + ")"))
            {
                Match pair = Regex.Match(item, @"^(.+?)\s+(?:AS\s+)?(\w+)$", Options);
                if (!pair.Success) return s;
                string agg = m.Groups["agg"].Value;
                int paren = agg.IndexOf('(');
                columns.Add(agg.Substring(0, paren) + "(CASE WHEN " + key + " = " + pair.Groups[1].Value + " THEN " + value + " END) AS "
                    + pair.Groups[2].Value + (m.Groups["aggAlias"].Success ? "_" + m.Groups["aggAlias"].Value : ""));
            }
            var groups = names.Where(n => !n.Equals(key, StringComparison.OrdinalIgnoreCase) && !n.Equals(value, StringComparison.OrdinalIgnoreCase)).ToList();
            string next = m.Groups["next"].Value;
            bool alias = next.Trim() != "" && !Regex.IsMatch(next, @"^\s*(?:ORDER|WHERE|GROUP|HAVING|UNION|MINUS|INTERSECT|FOR|JOIN|LEFT|RIGHT|INNER|FULL|CROSS|ON|START|CONNECT)$", Options);
            return s.Substring(0, open) + "(SELECT " + string.Join(", ", groups.Concat(columns)) + " FROM " + s.Substring(open, m.Index + 1 - open)
                + " " + (m.Groups["alias"].Success ? m.Groups["alias"].Value.Trim() : "ora_pivot_source")
                + (groups.Count > 0 ? " GROUP BY " + string.Join(", ", groups) : "") + ")" + (alias ? "" : " ora_pivot") + next + s.Substring(m.Index + m.Length);
        }

        // the end of a number of days starting at pos (factors joined by * and /), or -1
        private static int Term(string s, int pos, Dates dates, bool plus)
        {
            while (true)
            {
                int end = Factor(s, pos, dates, plus);
                if (end < 0) return -1;
                Match times = Times.Match(s, end);
                if (!times.Success || Factor(s, times.Index + times.Length, dates, plus) < 0) return end;
                pos = times.Index + times.Length;
            }
        }

        // a number, a bind, a column (after + any, as date + date is no Oracle) or a group of numbers and binds
        private static int Factor(string s, int pos, Dates dates, bool plus)
        {
            Match m = Number.Match(s, pos);
            if (m.Success) return pos + m.Length;
            m = Bind.Match(s, pos);
            if (m.Success) return dates.Binds.Contains(m.Groups[1].Value) ? -1 : pos + m.Length;
            m = Name.Match(s, pos);
            if (m.Success) return plus || !dates.Named(m.Value) ? pos + m.Length : -1;
            if (pos >= s.Length || s[pos] != '(') return -1;
            int end = Close(s, pos);
            if (end < 0) return -1;
            string inner = Regex.Replace(s.Substring(pos, end - pos), @"[@:](\w+)", b => dates.Binds.Contains(b.Groups[1].Value) ? "x" : "0");
            return Regex.IsMatch(inner, @"^[\s\d.+\-*/()]*\d[\s\d.+\-*/()]*$") ? end : -1;
        }

        // the position after the parenthesis that closes the one at open, or -1
        private static int Close(string s, int open)
        {
            if (open < 0) return -1;
            for (int i = open, depth = 0; i < s.Length; i++)
            {
                if (s[i] == '(') depth++;
                else if (s[i] == ')' && --depth == 0) return i + 1;
            }
            return -1;
        }

        // the arguments inside "( ... )", split at the commas outside nested parentheses
        private static List<string> Arguments(string group)
        {
            var args = new List<string>();
            int depth = 0, start = 1;
            for (int i = 1; i < group.Length - 1; i++)
            {
                if (group[i] == '(') depth++;
                else if (group[i] == ')') depth--;
                else if (group[i] == ',' && depth == 0)
                {
                    args.Add(group.Substring(start, i - start).Trim());
                    start = i + 1;
                }
            }
            args.Add(group.Substring(start, group.Length - 1 - start).Trim());
            return args;
        }

        // A trigger on several events (MariaDB takes one) becomes one trigger per event, the later ones named
        // NAME$U / NAME$D; in each, INSERTING, UPDATING and DELETING are TRUE or FALSE. UPDATE OF columns fires
        // when one of those columns changes value.
        private static string SplitTrigger(string s)
        {
            Match m = Trigger.Match(s);
            if (!m.Success) return s;
            var events = Regex.Split(m.Groups[4].Value.Trim(), @"\s+OR\s+", Options).Select(e => TriggerEvent.Match(e)).ToList();
            if (events.Any(e => !e.Success)) return s;
            var statements = new List<string>();
            foreach (Match e in events)
            {
                string kind = e.Groups[1].Value.ToUpperInvariant();
                string body = m.Groups[6].Value;
                foreach (var predicate in new[] { "INSERTING", "UPDATING", "DELETING" })
                    body = Regex.Replace(body, @"\b" + predicate + @"\b", predicate.StartsWith(kind.Substring(0, 5)) ? "TRUE" : "FALSE", Options);
                // the row an event lacks reads as NULL and takes writes into a spare variable (MariaDB refuses to name it)
                if (kind != "UPDATE")
                    body = Regex.Replace(body, kind == "INSERT" ? @":OLD\.\w+" : @":NEW\.\w+\b(?!\s*:=)", "NULL", Options);
                if (kind == "DELETE" && Regex.IsMatch(body, @":NEW\.\w+\s*:=", Options))
                    body = " DECLARE ora_no_row VARCHAR2(4000); BEGIN" + Regex.Replace(body, @":NEW\.\w+(?=\s*:=)", "ora_no_row", Options).TrimEnd().TrimEnd(';') + "; END";
                if (e.Groups[2].Success)
                    body = " BEGIN IF " + string.Join(" OR ", e.Groups[2].Value.Split(',').Select(c => "NOT (:NEW." + c.Trim() + " <=> :OLD." + c.Trim() + ")"))
                        + " THEN" + body.TrimEnd().TrimEnd(';') + "; END IF; END";
                string name = m.Groups[2].Value + (statements.Count == 0 ? "" : "$" + kind[0]);
                statements.Add(m.Groups[1].Value + name + m.Groups[3].Value + kind + m.Groups[5].Value + body.TrimEnd().TrimEnd(';') + ";");
            }
            return string.Join("\n", statements);
        }
    }
}
