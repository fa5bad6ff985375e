// Stand-in for Oracle object types and the table functions built on them (README, Stand-ins): MariaDB has
// neither. A type is a row of stubs_meta.ora_types (read by USER_TYPES); a collection travels as JSON text, an
// array of rows that are arrays of the object's attributes in order. A function returning a collection becomes
// the procedure F$ROWS (its body, with its last parameter OUT the rows) and the function F giving those rows,
// its comment naming the type; TABLE(F(args)) reads them through JSON_TABLE with the object's attributes as
// columns. In the body: v := T() -> empty array, v(v.LAST) := T(a, b) after v.EXTEND -> append, RETURN v ->
// the OUT parameter; TABLE(F(..)) of F itself (recursion, which stored functions can't do) calls F$ROWS first.
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace System.Data.OracleClient
{
    internal static class ObjectTypes
    {
        private const RegexOptions Options = RegexOptions.IgnoreCase | RegexOptions.Singleline | RegexOptions.CultureInvariant;
        private const string Group = @"\((?>[^()]+|\((?<d>)|\)(?<-d>))*(?(d)(?!))\)";

        private static readonly Regex CreateType = new Regex(@"^\s*CREATE\s+(?<replace>OR\s+REPLACE\s+)?TYPE\s+(?:(?<schema>\w+)\.)?(?<name>\w+)\s+(?:AS|IS)\s+(?:OBJECT\s*(?<attrs>" + Group + @")|TABLE\s+OF\s+(?:\w+\.)?(?<elem>\w+))\s*;?\s*$", Options);
        private static readonly Regex CreateFunction = new Regex(@"^(?<head>\s*CREATE\s+(?:OR\s+REPLACE\s+)?FUNCTION\s+(?:(?<schema>\w+)\.)?)(?<name>\w+)\s*(?<params>" + Group + @")?\s*RETURN\s+(?:\w+\.)?(?<type>\w+)\s+(?:IS|AS)\b(?<decls>.*?)\bBEGIN\b(?<body>.*)$", Options);
        private static readonly Regex Table = new Regex(@"\bTABLE\s*(" + Group + ")", Options);
        private static readonly Regex Call = new Regex(@"^\(\s*(?<name>(?:\w+\.)?\w+)\s*(?<args>" + Group + @")?\s*\)$", Options);
        private static readonly Regex Alias = new Regex(@"\G\s+(?:AS\s+)?(?!(?:WHERE|ORDER|GROUP|HAVING|UNION|MINUS|INTERSECT|CONNECT|START|JOIN|LEFT|RIGHT|INNER|FULL|CROSS|ON|FOR|LOOP)\b)[A-Z_]\w*", Options);
        private static readonly Regex Quick = new Regex(@"\b(?:TYPE|FUNCTION)\b|\bTABLE\s*\(", Options);
        private static readonly Regex Masked = new Regex("\u0001(\\d+)\u0002");

        /// <summary>An object type (Attributes: its Oracle attribute list) or a collection (Element: the object's name).</summary>
        internal sealed class OraType
        {
            internal string Attributes, Element;
        }

        /// <summary>The SQL with object types and table functions as above; types(schema or null) gives the types
        /// of a schema by upper-case name, tableFunction(schema or null, name) the type a table function returns;
        /// readsTableFunction tells whether a statement (no CREATE) reads one.</summary>
        internal static string Translate(string sql, Func<string, IDictionary<string, OraType>> types, Func<string, string, string> tableFunction, out bool readsTableFunction)
        {
            readsTableFunction = false;
            if (string.IsNullOrEmpty(sql) || !Quick.IsMatch(sql)) return sql;
            var literals = new List<string>();
            var sb = new StringBuilder();
            foreach (var (text, literal) in OracleCommand.Segments(sql))
            {
                if (!literal) { sb.Append(text); continue; }
                sb.Append('\u0001').Append(literals.Count).Append('\u0002');
                literals.Add(text);
            }
            string s = sb.ToString();
            string unmasked(string x) => Masked.Replace(x, m => literals[int.Parse(m.Groups[1].Value)]);

            Match t = CreateType.Match(s);
            if (t.Success)
            {
                string attrs = t.Groups["attrs"].Success ? unmasked(t.Groups["attrs"].Value) : null;
                return (t.Groups["replace"].Success ? "REPLACE" : "INSERT") + " INTO stubs_meta.ora_types (owner, type_name, typecode, attributes, elem_type, created) VALUES ("
                    + (t.Groups["schema"].Success ? Quote(t.Groups["schema"].Value.ToLowerInvariant()) : "DATABASE()") + ", " + Quote(t.Groups["name"].Value.ToUpperInvariant())
                    + ", " + (attrs != null ? "'OBJECT', " + Quote(attrs.Substring(1, attrs.Length - 2).Trim()) + ", NULL" : "'COLLECTION', NULL, " + Quote(t.Groups["elem"].Value.ToUpperInvariant()))
                    + ", NOW())";
            }

            Match f = CreateFunction.Match(s);
            IDictionary<string, OraType> known = f.Success ? types(f.Groups["schema"].Success ? f.Groups["schema"].Value : null) : null;
            if (f.Success && known.TryGetValue(f.Groups["type"].Value.ToUpperInvariant(), out OraType returned) && returned.Element != null)
                s = Function(f, known, types, tableFunction);
            else
            {
                string read = Tables(s, null, null, types, tableFunction, null);
                readsTableFunction = read != s && !Regex.IsMatch(s, @"^\s*CREATE\b", Options);
                s = read;
            }
            return unmasked(s);
        }

        // CREATE FUNCTION F(params) RETURN collection IS decls BEGIN body  ->  the procedure F$ROWS and the function F
        private static string Function(Match f, IDictionary<string, OraType> known, Func<string, IDictionary<string, OraType>> types, Func<string, string, string> tableFunction)
        {
            string name = f.Groups["name"].Value, rows = name + "$ROWS";
            string schema = f.Groups["schema"].Success ? f.Groups["schema"].Value + "." : "";
            string parameters = f.Groups["params"].Success ? f.Groups["params"].Value.Trim() : "()";
            var names = Arguments(parameters).Where(p => p != "").Select(p => p.Split(new[] { ' ', '\t', '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries)[0]).ToList();

            // variables of a known type hold JSON text; a constructor builds a JSON array
            string decls = Regex.Replace(f.Groups["decls"].Value, @"\b(\w+)\s+(?:\w+\.)?(\w+)\s*;",
                m => known.ContainsKey(m.Groups[2].Value.ToUpperInvariant()) ? m.Groups[1].Value + " LONGTEXT;" : m.Value, Options);
            var hoisted = new List<string>();
            string body = Tables(f.Groups["body"].Value, name, f.Groups["type"].Value.ToUpperInvariant(), types, tableFunction, hoisted);
            body = Regex.Replace(body, @"\b(?:\w+\.)?(\w+)(?=\s*\()", m => known.ContainsKey(m.Groups[1].Value.ToUpperInvariant()) ? "JSON_ARRAY" : m.Value, Options);
            body = Regex.Replace(body, @"\b\w+\s*\.\s*EXTEND\s*;", "", Options);
            body = Regex.Replace(body, @"\b(\w+)\s*\(\s*\1\s*\.\s*LAST\s*\)\s*:=\s*([^;]+);", "$1 := JSON_ARRAY_APPEND($1, '$$', JSON_EXTRACT($2, '$$'));", Options);
            body = Regex.Replace(body, @"\bRETURN\s+(\w+)\s*;", "ora_rows := $1; RETURN;", Options);
            foreach (string v in hoisted) decls += " " + v + " LONGTEXT;";

            string procParams = parameters == "()" ? "(ora_rows OUT LONGTEXT)" : parameters.Substring(0, parameters.Length - 1) + ", ora_rows OUT LONGTEXT)";
            return "CREATE OR REPLACE PROCEDURE " + schema + rows + " " + procParams + " IS" + decls + "BEGIN" + body.TrimEnd().TrimEnd(';') + ";\n"
                + f.Groups["head"].Value + name + (parameters == "()" ? "" : " " + parameters) + " RETURN LONGTEXT COMMENT '" + f.Groups["type"].Value.ToUpperInvariant()
                + "' IS ora_rows LONGTEXT; BEGIN CALL " + schema + rows + "(" + string.Join(", ", names.Concat(new[] { "ora_rows" })) + "); RETURN ora_rows; END;";
        }

        // TABLE(F(args)) of a table function -> JSON_TABLE(F(args), '$[*]' COLUMNS (..)) alias; in the body of the
        // function self (hoisted not null) a call of itself runs F$ROWS before the statement into a variable
        private static string Tables(string s, string self, string selfType, Func<string, IDictionary<string, OraType>> types,
            Func<string, string, string> tableFunction, List<string> hoisted)
        {
            for (Match m = Table.Match(s); m.Success; m = Table.Match(s, m.Index + 1))
            {
                Match call = Call.Match(m.Groups[1].Value);
                if (!call.Success) continue;
                string qualified = call.Groups["name"].Value;
                int dot = qualified.IndexOf('.');
                string schema = dot < 0 ? null : qualified.Substring(0, dot), name = qualified.Substring(dot + 1);
                bool recursive = hoisted != null && name.Equals(self, StringComparison.OrdinalIgnoreCase);
                string type = recursive ? selfType : tableFunction(schema, name);
                if (type == null) continue;
                var schemaTypes = types(schema);
                if (!schemaTypes.TryGetValue(type, out OraType collection) || collection.Element == null
                    || !schemaTypes.TryGetValue(collection.Element, out OraType row) || row.Attributes == null) continue;
                string args = call.Groups["args"].Success ? call.Groups["args"].Value : "()";
                string source = qualified + args;
                int insertAt = -1;
                if (recursive)
                {
                    source = "ora_rows_" + (hoisted.Count + 1);
                    hoisted.Add(source);
                    Match start = Regex.Match(s.Substring(0, m.Index), @"(?:;|\b(?:BEGIN|LOOP|THEN|ELSE)\b)(?!.*(?:;|\b(?:BEGIN|LOOP|THEN|ELSE)\b))", Options);
                    insertAt = start.Success ? start.Index + start.Length : 0;
                }
                string columns = string.Join(", ", Arguments("(" + row.Attributes + ")").Select((a, i) =>
                {
                    var parts = a.Split(new[] { ' ', '\t', '\r', '\n' }, 2, StringSplitOptions.RemoveEmptyEntries);
                    string kind = Regex.Replace(parts[1].Trim(), @"^DATE$", "DATETIME", Options);
                    return parts[0] + " " + kind + " PATH '$[" + i + "]'";
                }));
                string replacement = "JSON_TABLE(" + source + ", '$[*]' COLUMNS (" + columns + "))" + (Alias.IsMatch(s, m.Index + m.Length) ? "" : " " + name);
                s = s.Substring(0, m.Index) + replacement + s.Substring(m.Index + m.Length);
                if (insertAt >= 0)
                    s = s.Substring(0, insertAt) + " CALL " + qualified + "$ROWS" + args.Substring(0, args.Length - 1) + (args == "()" ? "" : ", ") + source + ");" + s.Substring(insertAt);
            }
            return s;
        }

        private static string Quote(string s) => "'" + s.Replace("'", "''") + "'";

        // the items inside "( ... )", split at the commas outside nested parentheses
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
    }
}
