// Stand-in for Microsoft SQL Server's T-SQL dialect: rewrites the T-SQL that the web application and
// EF6's SqlProviderServices send into PostgreSQL text (the functions and operators it still needs are in
// compat.sql) or, for EF on MySQL, into MariaDB text. Given SQL stays as it is in the DALs.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;

namespace SqlServer
{
    public static class TSql
    {
        const RegexOptions I = RegexOptions.IgnoreCase | RegexOptions.Singleline;
        const string Lit = "\u0001\\d+\u0001";
        static readonly HashSet<string> PgReserved = new HashSet<string>(("all analyse analyze and any array as asc both case cast check column constraint create default desc distinct do " +
            "else end except false fetch for foreign from grant group having in into is leading limit not null offset only or order primary references " +
            "select some table then to trailing true union unique user using when where window with day hour minute month second year char character filter over precision varchar varying within without").Split(' '));
        static readonly HashSet<string> NotBeforeAlias = new HashSet<string>("select then else when and or not like in is by return as on where set values escape case between exists distinct".Split(' '));
        static readonly Dictionary<string, string> Types = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        { { "nvarchar", "varchar" }, { "nchar", "char" }, { "ntext", "text" }, { "datetime", "timestamp" }, { "datetime2", "timestamp" },
          { "smalldatetime", "timestamp" }, { "bit", "boolean" }, { "tinyint", "smallint" }, { "money", "numeric" }, { "uniqueidentifier", "uuid" } };

        static TSql() { if (Regex.CacheSize < 64) Regex.CacheSize = 64; }

        static bool W(char c) { return char.IsLetterOrDigit(c) || c == '_'; }

        /// <summary>T-SQL to PostgreSQL; names maps each lower-cased identifier of the text to its spelling there.</summary>
        public static string ToPostgres(string sql, out Dictionary<string, string> names)
        {
            names = Names(sql);
            var lits = new List<string>();
            string s = Protect(sql, lits, false);
            // A number glued to a keyword (where 1=1and ...) is two tokens in T-SQL.
            s = Regex.Replace(s, @"(""[^""]*"")|(?<![\w.])\d+(\.\d+)?(?=[A-Za-z_])", m => m.Groups[1].Success ? m.Value : m.Value + " ");
            s = Regex.Replace(s, @"\bif\s+exists\s*\([^()]*object_id\s*\([^()]*\)[^()]*\)\s*(begin\s+)?drop\s+table\s+#(\w+)(\s+end\b)?", "; DROP TABLE IF EXISTS tmp_$2;", I);
            bool batch = s.Contains("#");
            s = Regex.Replace(s, @"\binto\s+#(\w+)", "INTO TEMP tmp_$1", I);
            s = Regex.Replace(s, @"#(\w+)", "tmp_$1");
            s = Common(s);
            s = Regex.Replace(s, @"\b(datepart|dateadd|datediff)\s*\(\s*(\w+)\s*,", "$1('$2',", I);
            s = Convert(s);
            s = Regex.Replace(s, @"\bAS\s+(\w+)\b", m => Types.ContainsKey(m.Groups[1].Value) ? "AS " + Types[m.Groups[1].Value] : m.Value, I);
            s = Regex.Replace(s, @"\(\s*max\s*\)", "", I);
            s = Regex.Replace(s, @"^(\s*INSERT INTO .*?\bVALUES\s*\(.*?\))\s*SELECT\s+(.*?)\s+FROM\s.*?@@ROWCOUNT\s*>\s*0.*$", m => m.Groups[1].Value + " RETURNING " + Regex.Replace(m.Groups[2].Value, @"\w+\.", ""), I);
            s = Regex.Replace(s, @"^\s*exec(?:ute)?\s*([\w\.]+)(.*)$", m => "SELECT * FROM " + m.Groups[1].Value + "(" +
                string.Join(", ", Split(m.Groups[2].Value).Where(a => a.Trim() != "").Select(a => Regex.Replace(a, @"^\s*@(\w+)\s*=", "$1 =>"))) + ")", I);
            s = Apply(s);
            s = ForXml(s);
            s = IfElse(s);
            s = Top(s, "LIMIT");
            s = Aliases(s, lits);
            if (batch) s = Separate(s);
            return Restore(s, lits).Trim().TrimStart(';');
        }

        /// <summary>The T-SQL of EF6's SqlProviderServices to MariaDB.</summary>
        public static string ToMySql(string sql)
        {
            var lits = new List<string>();
            string s = Common(Regex.Replace(Protect(sql, lits, true), @"`dbo`\s*\.\s*", "", I));
            s = Regex.Replace(s, @"^(\s*INSERT INTO .*?\bVALUES\s*\(.*?\))\s*SELECT\s+(.*?)\s+FROM\s+(.*?)\s+WHERE\s+@@ROWCOUNT\s*>\s*0\s+AND\s+(\S+)\s*=\s*scope_identity\(\)",
                "$1; SELECT $2 FROM $3 WHERE row_count() > 0 AND $4 = last_insert_id()", I);
            s = Regex.Replace(s, @"\bCAST\s*\(\s*(\d)\s+AS\s+bit\s*\)", "$1", I);
            s = Regex.Replace(s, @"\bAS\s+(n?varchar\s*\(\s*max\s*\)|nvarchar(\s*\(\d+\))?)", "AS char", I);
            s = Regex.Replace(Regex.Replace(s, @"\bAS\s+datetime2\b", "AS datetime", I), @"\bAS\s+(bigint|smallint|tinyint|bit)\b", "AS signed", I);
            s = Regex.Replace(Regex.Replace(s, @"\bSysDateTime\s*\(\s*\)", "NOW(6)", I), @"\bLEN\s*\(", "CHAR_LENGTH(", I);
            s = Regex.Replace(s, @"\bDATEPART\s*\(\s*(\w+)\s*,", "EXTRACT($1 FROM ", I);
            return Restore(Top(s, "LIMIT"), lits);
        }

        // Rules both servers need: db.dbo.t -> db.t, dbo.x -> x, EF's INSERT and DELETE without INTO/FROM.
        static string Common(string s)
        {
            s = Regex.Replace(s, @"\b(\w+)\s*\.\s*(dbo)?\s*\.\s*(?=[\w""`])", "$1.", I);
            s = Regex.Replace(s, @"(?<![\w.])dbo\s*\.\s*", "", I);
            s = Regex.Replace(s, @"^(\s*)INSERT\s+(?!INTO\b)", "$1INSERT INTO ", I);
            return Regex.Replace(s, @"^(\s*)DELETE\s+(?!FROM\b)(?=\S+\s+WHERE\b)", "$1DELETE FROM ", I);
        }

        // String literals become \u0001n\u0001 (N'..' loses its N), comments go, [x] becomes x, "x" or `x`.
        static string Protect(string sql, List<string> lits, bool mysql)
        {
            var sb = new StringBuilder();
            for (int i = 0; i < sql.Length; i++)
            {
                char c = sql[i];
                char n = i + 1 < sql.Length ? sql[i + 1] : '\0';
                if (c == '\'' || ((c == 'N' || c == 'n') && n == '\'' && (i == 0 || !W(sql[i - 1]))))
                {
                    int st = c == '\'' ? i : i + 1, j = st + 1;
                    for (; j < sql.Length; j++) if (sql[j] == '\'') { if (j + 1 < sql.Length && sql[j + 1] == '\'') j++; else break; }
                    lits.Add(sql.Substring(st, Math.Min(j, sql.Length - 1) - st + 1));
                    sb.Append('\u0001').Append(lits.Count - 1).Append('\u0001');
                    i = j;
                }
                else if (c == '-' && n == '-') { while (i < sql.Length && sql[i] != '\n') i++; sb.Append('\n'); }
                else if (c == '/' && n == '*') { int j = sql.IndexOf("*/", i + 2, StringComparison.Ordinal); i = j < 0 ? sql.Length : j + 1; sb.Append(' '); }
                else if (c == '[')
                {
                    int j = sql.IndexOf(']', i);
                    if (j < 0) { sb.Append(sql.Substring(i)); break; }
                    string id = sql.Substring(i + 1, j - i - 1);
                    if (sb.Length > 0 && W(sb[sb.Length - 1])) sb.Append(' ');
                    sb.Append(mysql ? "`" + id + "`" : Regex.IsMatch(id, @"^[A-Za-z_]\w*$") ? (PgReserved.Contains(id.ToLowerInvariant()) ? "\"" + id.ToLowerInvariant() + "\"" : id) : "\"" + id + "\"");
                    if (j + 1 < sql.Length && W(sql[j + 1])) sb.Append(' ');
                    i = j;
                }
                else sb.Append(c);
            }
            return sb.ToString();
        }

        static string Restore(string s, List<string> lits)
        {
            return Regex.Replace(s, "\u0001(\\d+)\u0001", m => lits[int.Parse(m.Groups[1].Value)]);
        }

        // Index of the parenthesis closing the one open at 'open', or of the end of the text/statement.
        static int Close(string s, int open, int depth = 0)
        {
            for (int i = open; i < s.Length; i++)
            {
                if (s[i] == '(') depth++;
                else if (s[i] == ')' && --depth <= 0) return i;
                else if (s[i] == ';' && depth <= 1) return i;
            }
            return s.Length;
        }

        // Splits at the commas outside parentheses.
        static List<string> Split(string s)
        {
            var parts = new List<string>();
            int depth = 0, st = 0;
            for (int i = 0; i < s.Length; i++)
            {
                if (s[i] == '(') depth++;
                else if (s[i] == ')') depth--;
                else if (s[i] == ',' && depth == 0) { parts.Add(s.Substring(st, i - st)); st = i + 1; }
            }
            parts.Add(s.Substring(st));
            return parts;
        }

        // CONVERT(T, e[, style]) -> CAST(e AS T) / CAST(convert_style(e, style) AS T), the last (so innermost) first.
        static string Convert(string s)
        {
            Match m;
            while ((m = Regex.Match(s, @"\bconvert\s*\(", I | RegexOptions.RightToLeft)).Success)
            {
                int open = m.Index + m.Length - 1, close = Close(s, open);
                var a = Split(s.Substring(open + 1, close - open - 1));
                string e = a.Count > 2 ? "convert_style(" + a[1].Trim() + ", " + a[2].Trim() + ")" : a[1].Trim();
                s = s.Substring(0, m.Index) + "CAST(" + e + " AS " + a[0].Trim() + ")" + s.Substring(close + 1);
            }
            return s;
        }

        // SELECT TOP n ... -> SELECT ... LIMIT n, at the end of the enclosing query.
        static string Top(string s, string limit)
        {
            Match m;
            while ((m = Regex.Match(s, @"\bselect\s+(distinct\s+)?top\s*(\(\s*(\S+?)\s*\)|(\d+))", I)).Success)
            {
                int end = Close(s, m.Index, 1);
                string n = m.Groups[3].Success ? m.Groups[3].Value : m.Groups[4].Value;
                s = s.Substring(0, end).TrimEnd() + " " + limit + " " + n + " " + s.Substring(end);
                s = s.Substring(0, m.Index) + "SELECT " + m.Groups[1].Value + s.Substring(m.Index + m.Length);
            }
            return s;
        }

        // EF's CROSS APPLY (q) AS a -> CROSS JOIN LATERAL (q) AS a; OUTER APPLY (q) AS a -> LEFT JOIN LATERAL (q) AS a ON true.
        static string Apply(string s)
        {
            Match m;
            while ((m = Regex.Match(s, @"\b(cross|outer)\s+apply\s*\(", I)).Success)
            {
                bool outer = m.Groups[1].Value.ToLowerInvariant() == "outer";
                int close = Close(s, m.Index + m.Length - 1);
                var alias = Regex.Match(s.Substring(close + 1), @"^\s*as\s+(""[^""]+""|\w+)", I);
                int end = close + 1 + alias.Length;
                s = s.Substring(0, m.Index) + (outer ? "LEFT JOIN LATERAL (" : "CROSS JOIN LATERAL (") + s.Substring(m.Index + m.Length, end - m.Index - m.Length)
                    + (outer ? " ON true" : "") + s.Substring(end);
            }
            return s;
        }

        // 0 'RowCount' and x AS 'name' -> "RowCount", "name".
        static string Aliases(string s, List<string> lits)
        {
            return Regex.Replace(s, @"(?<=([\w)""]+)\s*)" + Lit + @"(?=\s*(,|\bfrom\b|\binto\b|\bunion\b|$|\)))", m =>
            {
                string prev = m.Groups[1].Value, lit = lits[int.Parse(m.Value.Trim('\u0001'))];
                if (prev.ToLowerInvariant() != "as" && NotBeforeAlias.Contains(prev.ToLowerInvariant())) return m.Value;
                return "\"" + lit.Substring(1, lit.Length - 2).Replace("''", "'") + "\"";
            }, I);
        }

        // alias = (SELECT x FROM ... FOR XML PATH('')) -> (SELECT string_agg((x)::text, '') FROM ...) AS alias
        static string ForXml(string s)
        {
            Match m;
            while ((m = Regex.Match(s, @"\s*FOR\s+XML\s+PATH\s*\(\s*" + Lit + @"\s*\)", I)).Success)
            {
                int depth = 0, open = m.Index;
                while (--open >= 0 && !(s[open] == '(' && depth-- == 0)) if (s[open] == ')') depth++;
                var sel = Regex.Match(s.Substring(open), @"^\(\s*select\s+(.*?)\s+from\b", I);
                string inner = "(SELECT string_agg((" + sel.Groups[1].Value + ")::text, '') FROM " + s.Substring(open + sel.Length, m.Index - open - sel.Length) + ")";
                int close = s.IndexOf(')', m.Index + m.Length);
                var alias = Regex.Match(s.Substring(0, open), @"(\w+)\s*=\s*$");
                if (alias.Success) { inner += " AS " + alias.Groups[1].Value; open = alias.Index; }
                s = s.Substring(0, open) + inner + s.Substring(close + 1);
            }
            return s;
        }

        // IF EXISTS(q) BEGIN a END ELSE b -> SELECT * FROM (a) WHERE EXISTS(q) UNION ALL SELECT * FROM (b) WHERE NOT EXISTS(q)
        static string IfElse(string s)
        {
            var m = Regex.Match(s, @"^\s*if\s+exists\s*\(", I);
            if (!m.Success) return s;
            int close = Close(s, m.Index + m.Length - 1);
            string q = s.Substring(m.Index + m.Length, close - m.Index - m.Length);
            var r = Regex.Match(s.Substring(close + 1), @"^\s*begin\s+(.*)\bend\s+else\s+(.*?)[\s;]*$", I);
            if (!r.Success) return s;
            return "SELECT * FROM (" + r.Groups[1].Value + ") a WHERE EXISTS (" + q + ") UNION ALL SELECT * FROM (" + r.Groups[2].Value + ") b WHERE NOT EXISTS (" + q + ")";
        }

        // A batch of several statements: ';' before each SELECT that starts one.
        static string Separate(string s)
        {
            int depth = 0;
            var sb = new StringBuilder();
            for (int i = 0; i < s.Length; i++)
            {
                if (s[i] == '(') depth++;
                else if (s[i] == ')') depth--;
                else if (depth == 0 && (i == 0 || !W(s[i - 1])) && string.Compare(s, i, "select", 0, 6, true) == 0 && (i + 6 >= s.Length || !W(s[i + 6]))
                    && !Regex.IsMatch(sb.ToString(), @"(\b(union|all|except|intersect)|;)\s*$", RegexOptions.IgnoreCase))
                    sb.Append(';');
                sb.Append(s[i]);
            }
            return sb.ToString();
        }

        /// <summary>
        /// A DECLARE / SET / SELECT @v = ... / PRINT / EXEC (@v) batch (the dynamic pivot): run gets the
        /// statements before DECLARE, the variables are worked out here through scalar, and the T-SQL that
        /// EXEC runs is returned. Both callbacks take T-SQL.
        /// </summary>
        public static string Batch(string sql, Func<string, string> scalar, Action<string> run)
        {
            var lits = new List<string>();
            string s = Protect(sql, lits, false), exec = "SELECT 1 WHERE 1 = 0";
            int d = Regex.Match(s, @"\bdeclare\s+@", I).Index;
            if (s.Substring(0, d).Trim() != "") run(Restore(s.Substring(0, d), lits));
            var vars = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            Func<string, string> sub = e => Restore(Regex.Replace(e, @"@(\w+)", v => vars[v.Groups[1].Value] == null ? "NULL" : "'" + vars[v.Groups[1].Value].Replace("'", "''") + "'"), lits);
            int depth = 0, st = d;
            var statements = new List<string>();
            for (int i = d; i <= s.Length; i++)
            {
                if (i < s.Length && s[i] == '(') depth++;
                else if (i < s.Length && s[i] == ')') depth--;
                else if (i == s.Length || depth == 0 && i > st && !W(s[i - 1]) && Regex.IsMatch(s.Substring(i, Math.Min(8, s.Length - i)), @"^(declare|set|select|print|exec)\b", I))
                { statements.Add(s.Substring(st, i - st).Trim().TrimEnd(';')); st = i; }
            }
            foreach (string t in statements)
            {
                Match m;
                if ((m = Regex.Match(t, @"^declare\s+@(\w+)", I)).Success) vars[m.Groups[1].Value] = null;
                else if ((m = Regex.Match(t, @"^set\s+@(\w+)\s*=\s*(.*)$", I)).Success) vars[m.Groups[1].Value] = scalar("SELECT " + sub(m.Groups[2].Value));
                else if ((m = Regex.Match(t, @"^exec\s*\(\s*@(\w+)\s*\)", I)).Success) exec = vars[m.Groups[1].Value];
                else if ((m = Regex.Match(t, @"^select\s+@(\w+)\s*=\s*(.*?)\s+(from\s.*)$", I)).Success)
                {
                    string v = m.Groups[1].Value, e = m.Groups[2].Value, from = sub(m.Groups[3].Value);
                    Match a = Regex.Match(e, @"^@" + v + @"\s*\+\s*(.*)$", I), j = Regex.Match(e, @"^isnull\s*\(\s*@" + v + @"\s*\+\s*(" + Lit + @")\s*,\s*" + Lit + @"\s*\)\s*\+\s*(.*)$", I);
                    if (a.Success) vars[v] = vars[v] + scalar("SELECT string_agg((" + sub(a.Groups[1].Value) + ")::text, '') " + from);
                    else if (j.Success) vars[v] = (vars[v] == null ? "" : vars[v] + ",") + scalar("SELECT string_agg((" + sub(j.Groups[2].Value) + ")::text, " + sub(j.Groups[1].Value) + ") " + from);
                    else vars[v] = scalar("SELECT " + sub(e) + " " + from);
                }
            }
            return exec;
        }

        /// <summary>
        /// A select item '' in a UNION that SQL Server converts to the other rows' type (datetime, int): PostgreSQL
        /// refuses '' there, so the caller runs the text again with those items NULL.
        /// </summary>
        public static string BlankToNull(string sql)
        {
            var lits = new List<string>();
            string s = Regex.Replace(Protect(sql, lits, false), @"(?<=(\bselect|,)\s*)" + Lit + @"(?=\s*(,|\bfrom\b|\bunion\b|\bas\b|[\p{L}_""]))",
                m => lits[int.Parse(m.Value.Trim('\u0001'))] == "''" ? "NULL" : m.Value, I);
            return Restore(s, lits);
        }

        // The spelling of each name in the text: an alias (after AS, or after an expression and ending its select
        // item, as in iv.ff FF,) first, else the first time it is seen.
        static Dictionary<string, string> Names(string sql)
        {
            var names = new Dictionary<string, string>();
            var aliases = new HashSet<int>();
            foreach (Match m in Regex.Matches(sql, @"(?<=([\w)\]""]+)\s+)(\[[^\]]+\]|""[^""]+""|[\p{L}_][\p{L}\p{N}_]*)(?=\s*(,|\bfrom\b|\binto\b|\bunion\b|\)|;|$))", I))
            {
                string prev = m.Groups[1].Value.ToLowerInvariant();
                if (!NotBeforeAlias.Contains(prev) && prev != "from" && prev != "join" && prev != "update" && prev != "table") aliases.Add(m.Index);
            }
            foreach (Match m in Regex.Matches(sql, @"(\bas\s+)?(?:\[([^\]]+)\]|""([^""]+)""|'((?:[^']|'')*)'|([\p{L}_][\p{L}\p{N}_]*))", RegexOptions.IgnoreCase))
            {
                string n = m.Groups[2].Success ? m.Groups[2].Value : m.Groups[3].Success ? m.Groups[3].Value : m.Groups[4].Success ? m.Groups[4].Value : m.Groups[5].Value;
                string k = n.ToLowerInvariant();
                if (!names.ContainsKey(k) || m.Groups[1].Success || aliases.Contains(m.Index)) names[k] = n;
            }
            return names;
        }
    }
}
