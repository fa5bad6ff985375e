// Stand-in for Oracle's (+) outer joins (README, Stand-ins): MariaDB has no (+), so each SELECT level that uses
// it (subqueries in parentheses and UNION/MINUS branches each on their own) is rewritten as
// FROM (required tables) LEFT JOIN optional ON <its (+) conditions> ..., the other conditions staying in WHERE.
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace System.Data.OracleClient
{
    internal static class OuterJoin
    {
        private enum Kind { Word, Text, Symbol, Comma, Mark, Group, Blob }

        // A token with the blanks and comments before it; a Group holds the tokens between its parentheses.
        private sealed class Node
        {
            public Kind Kind;
            public string Lead = "";
            public string Text = "";
            public List<Node> Inner;
            public string CloseLead = "";

            public bool Is(string word) => Kind == Kind.Word && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase);
        }

        private sealed class Unsupported : Exception { }

        private static readonly string[] SetOperators = { "UNION", "MINUS", "INTERSECT", "EXCEPT" };

        /// <summary>The SQL with its (+) joins as ANSI joins; unchanged when it has no (+) outside literals.</summary>
        internal static string Translate(string sql)
        {
            if (string.IsNullOrEmpty(sql) || sql.IndexOf('+') < 0) return sql;
            List<Node> tokens = Tokenize(sql);
            if (tokens == null || !tokens.Any(t => t.Kind == Kind.Mark)) return sql;
            int pos = 0;
            List<Node> tree = Nest(tokens, ref pos, false);
            if (tree == null) return sql;
            return Query(tree);
        }

        private static List<Node> Tokenize(string s)
        {
            var list = new List<Node>();
            int i = 0, n = s.Length, leadStart = 0;
            while (i < n)
            {
                char c = s[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '-' && i + 1 < n && s[i + 1] == '-')
                {
                    while (i < n && s[i] != '\n') i++;
                    continue;
                }
                if (c == '/' && i + 1 < n && s[i + 1] == '*')
                {
                    int end = s.IndexOf("*/", i + 2, StringComparison.Ordinal);
                    i = end < 0 ? n : end + 2;
                    continue;
                }
                var node = new Node { Lead = s.Substring(leadStart, i - leadStart) };
                int start = i;
                if (c == '\'' || c == '"')
                {
                    i++;
                    while (true)
                    {
                        if (i >= n) return null;
                        if (s[i] == c)
                        {
                            if (c == '\'' && i + 1 < n && s[i + 1] == '\'') { i += 2; continue; }
                            i++;
                            break;
                        }
                        i++;
                    }
                    node.Kind = c == '\'' ? Kind.Text : Kind.Word;
                }
                else if (c == '(')
                {
                    int j = i + 1;
                    while (j < n && char.IsWhiteSpace(s[j])) j++;
                    if (j < n && s[j] == '+')
                    {
                        j++;
                        while (j < n && char.IsWhiteSpace(s[j])) j++;
                    }
                    else j = -1;
                    if (j > 0 && j < n && s[j] == ')') { node.Kind = Kind.Mark; i = j + 1; }
                    else { node.Kind = Kind.Symbol; i++; }
                }
                else if (IsWordChar(c) || (c == ':' && i + 1 < n && IsWordChar(s[i + 1])))
                {
                    i++;
                    while (i < n && IsWordChar(s[i])) i++;
                    node.Kind = Kind.Word;
                }
                else
                {
                    node.Kind = c == ',' ? Kind.Comma : Kind.Symbol;
                    i++;
                }
                node.Text = s.Substring(start, i - start);
                list.Add(node);
                leadStart = i;
            }
            list.Add(new Node { Kind = Kind.Symbol, Lead = s.Substring(leadStart), Text = "" });
            return list;
        }

        private static bool IsWordChar(char c) => char.IsLetterOrDigit(c) || c == '_' || c == '$' || c == '#' || c == '@' || c == '.';

        // Turns the flat tokens into groups of parentheses; null when they don't pair.
        private static List<Node> Nest(List<Node> tokens, ref int pos, bool inGroup)
        {
            var list = new List<Node>();
            while (pos < tokens.Count)
            {
                Node t = tokens[pos++];
                if (t.Kind == Kind.Symbol && t.Text == "(")
                {
                    List<Node> inner = Nest(tokens, ref pos, true);
                    if (inner == null) return null;
                    Node close = tokens[pos - 1];
                    list.Add(new Node { Kind = Kind.Group, Lead = t.Lead, Inner = inner, CloseLead = close.Lead });
                }
                else if (t.Kind == Kind.Symbol && t.Text == ")")
                {
                    return inGroup ? list : null;
                }
                else list.Add(t);
            }
            return inGroup ? null : list;
        }

        private static string Render(IEnumerable<Node> nodes)
        {
            var sb = new StringBuilder();
            foreach (Node t in nodes) Render(t, sb);
            return sb.ToString();
        }

        private static void Render(Node t, StringBuilder sb)
        {
            sb.Append(t.Lead);
            if (t.Kind != Kind.Group) { sb.Append(t.Text); return; }
            sb.Append('(');
            foreach (Node x in t.Inner) Render(x, sb);
            sb.Append(t.CloseLead).Append(')');
        }

        private static string Clause(IEnumerable<Node> nodes) => Render(nodes).Trim();

        private static bool HasMark(List<Node> nodes) =>
            nodes.Any(t => t.Kind == Kind.Mark || (t.Kind == Kind.Group && HasMark(t.Inner)));

        // One query level: its subqueries first (each becomes finished text), then each set-operator branch.
        private static string Query(List<Node> nodes)
        {
            Collapse(nodes);
            if (!HasMark(nodes)) return Render(nodes);
            var sb = new StringBuilder();
            int start = 0;
            for (int i = 0; i <= nodes.Count; i++)
            {
                if (i < nodes.Count && !SetOperators.Any(op => nodes[i].Is(op))) continue;
                sb.Append(Branch(nodes.GetRange(start, i - start)));
                if (i == nodes.Count) break;
                int next = i + 1;
                if (next < nodes.Count && (nodes[next].Is("ALL") || nodes[next].Is("DISTINCT"))) next++;
                sb.Append(Render(nodes.GetRange(i, next - i)));
                start = next;
                i = next - 1;
            }
            return sb.ToString();
        }

        // Each subquery in parentheses, at any depth of other parentheses, becomes its finished text.
        private static void Collapse(List<Node> nodes)
        {
            for (int i = 0; i < nodes.Count; i++)
            {
                Node t = nodes[i];
                if (t.Kind != Kind.Group) continue;
                if (t.Inner.Any(x => x.Is("SELECT")))
                    nodes[i] = new Node { Kind = Kind.Blob, Lead = t.Lead, Text = "(" + Query(t.Inner) + t.CloseLead + ")" };
                else
                    Collapse(t.Inner);
            }
        }

        private static int Find(List<Node> nodes, int from, Func<int, bool> match)
        {
            for (int i = from; i < nodes.Count; i++) if (match(i)) return i;
            return -1;
        }

        private static bool ClauseEnd(List<Node> b, int i)
        {
            Node t = b[i];
            Node next = i + 1 < b.Count ? b[i + 1] : null;
            if (t.Is("HAVING") || t.Is("LIMIT")) return true;
            if (next == null) return false;
            return ((t.Is("GROUP") || t.Is("ORDER") || t.Is("CONNECT")) && next.Is("BY"))
                || (t.Is("START") && next.Is("WITH")) || (t.Is("FOR") && next.Is("UPDATE"));
        }

        private static string Branch(List<Node> b)
        {
            if (!HasMark(b)) return Render(b);
            try
            {
                return Rewrite(b);
            }
            catch (Unsupported)
            {
                // Any branch the rewrite cannot handle is returned with its (+) left as written,
                // so such a query reaches the server without the outer join translated.
                return Render(b);
            }
        }

        private static string Rewrite(List<Node> b)
        {
            int select = Find(b, 0, i => b[i].Is("SELECT"));
            int from = select < 0 ? -1 : Find(b, select + 1, i => b[i].Is("FROM"));
            int where = from < 0 ? -1 : Find(b, from + 1, i => b[i].Is("WHERE") || ClauseEnd(b, i));
            if (where < 0 || !b[where].Is("WHERE")) throw new Unsupported();
            int end = Find(b, where + 1, i => ClauseEnd(b, i));
            if (end < 0) end = b.Count;
            // A (+) after the WHERE clause, for example in HAVING or CONNECT BY, is not moved into
            // an ON, and the whole branch is left as written.
            if (b.Skip(end).Any(t => t.Kind == Kind.Mark)) throw new Unsupported();

            // FROM items and their names (alias, else the table name without schema or @dblink)
            var items = Split(b.GetRange(from + 1, where - from - 1), t => t.Kind == Kind.Comma);
            var names = new List<string>();
            foreach (List<Node> item in items)
            {
                if (item.Count == 0 || item.Any(t => t.Is("JOIN"))) throw new Unsupported();
                Node last = item[item.Count - 1];
                string name = last.Kind == Kind.Word ? last.Text : null;
                if (name != null && item.Count == 1)
                {
                    int at = name.IndexOf('@');
                    if (at >= 0) name = name.Substring(0, at);
                    name = name.Substring(name.LastIndexOf('.') + 1);
                }
                names.Add(name?.Trim('"'));
            }

            // WHERE conditions: each (+) condition goes to the ON of its optional table
            List<Node> whereNodes = b.GetRange(where + 1, end - where - 1);
            // Any OR in the WHERE leaves the branch unrewritten, even an OR that sits far from the
            // (+) conditions, whereas Oracle refuses (+) only inside an operand of OR.
            if (whereNodes.Any(t => t.Is("OR"))) throw new Unsupported();
            bool between = false;
            var conditions = Split(whereNodes, t =>
            {
                if (t.Is("BETWEEN")) between = true;
                else if (t.Is("AND")) { if (!between) return true; between = false; }
                return false;
            });
            var on = new Dictionary<int, List<List<Node>>>();
            var needs = new Dictionary<int, HashSet<int>>();
            var rest = new List<List<Node>>();
            foreach (List<Node> cond in conditions)
            {
                var marked = new HashSet<int>();
                Qualifiers(cond, names, marked, null);
                if (marked.Count == 0) { rest.Add(cond); continue; }
                if (marked.Count > 1) throw new Unsupported();
                int opt = marked.First();
                var used = new HashSet<int>();
                Qualifiers(cond, names, null, used);
                used.Remove(opt);
                if (!on.ContainsKey(opt)) { on[opt] = new List<List<Node>>(); needs[opt] = new HashSet<int>(); }
                on[opt].Add(Unmark(cond));
                needs[opt].UnionWith(used);
            }

            var required = Enumerable.Range(0, items.Count).Where(i => !on.ContainsKey(i)).ToList();
            if (required.Count == 0) throw new Unsupported();
            var order = new List<int>();
            var pending = on.Keys.OrderBy(i => i).ToList();
            while (pending.Count > 0)
            {
                int next = pending.FindIndex(i => needs[i].All(d => !on.ContainsKey(d) || order.Contains(d)));
                if (next < 0) throw new Unsupported();
                next = pending[next];
                order.Add(next);
                pending.Remove(next);
            }

            var sb = new StringBuilder(Render(b.GetRange(0, from + 1)));
            sb.Append(required.Count == 1
                ? " " + Clause(items[required[0]])
                : " (" + string.Join(", ", required.Select(i => Clause(items[i]))) + ")");
            foreach (int i in order)
                sb.Append(" LEFT JOIN ").Append(Clause(items[i])).Append(" ON ")
                  .Append(string.Join(" AND ", on[i].Select(Clause)));
            if (rest.Count > 0)
                sb.Append(b[where].Lead).Append(b[where].Text).Append(' ').Append(string.Join(" AND ", rest.Select(Clause)));
            sb.Append(Render(b.GetRange(end, b.Count - end)));
            return sb.ToString();
        }

        private static List<List<Node>> Split(List<Node> nodes, Func<Node, bool> separator)
        {
            var parts = new List<List<Node>> { new List<Node>() };
            foreach (Node t in nodes)
            {
                if (separator(t)) parts.Add(new List<Node>());
                else parts[parts.Count - 1].Add(t);
            }
            return parts;
        }

        // The FROM items named by qualified columns: those marked with (+) into 'marked', all of them into 'used'.
        private static void Qualifiers(List<Node> nodes, List<string> names, HashSet<int> marked, HashSet<int> used)
        {
            for (int i = 0; i < nodes.Count; i++)
            {
                Node t = nodes[i];
                if (t.Kind == Kind.Group) { Qualifiers(t.Inner, names, marked, used); continue; }
                if (t.Kind == Kind.Mark && marked != null)
                {
                    // A marked column must carry a qualifier naming a FROM item, as in A.COL(+);
                    // an unqualified COL(+), which Oracle resolves by itself when the name is
                    // unambiguous, makes the branch unsupported here.
                    int item = i > 0 && nodes[i - 1].Kind == Kind.Word ? Item(nodes[i - 1].Text, names) : -1;
                    if (item < 0) throw new Unsupported();
                    marked.Add(item);
                }
                if (t.Kind == Kind.Word && used != null)
                {
                    int item = Item(t.Text, names);
                    if (item >= 0) used.Add(item);
                }
            }
        }

        // The FROM item that qualifies a column like A.COL or SCHEMA.TABLE.COL.
        private static int Item(string column, List<string> names)
        {
            int dot = column.LastIndexOf('.');
            if (dot <= 0) return -1;
            string qualifier = column.Substring(0, dot);
            qualifier = qualifier.Substring(qualifier.LastIndexOf('.') + 1).Trim('"');
            return names.FindIndex(n => string.Equals(n, qualifier, StringComparison.OrdinalIgnoreCase));
        }

        private static List<Node> Unmark(List<Node> nodes) =>
            nodes.Where(t => t.Kind != Kind.Mark)
                 .Select(t => t.Kind == Kind.Group
                     ? new Node { Kind = Kind.Group, Lead = t.Lead, Inner = Unmark(t.Inner), CloseLead = t.CloseLead }
                     : t)
                 .ToList();
    }
}
