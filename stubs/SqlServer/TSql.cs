// Stand-in for SQL Server: reads the T-SQL that WellaBex sends (tokens, statements) and rewrites it for SQLite.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace WellaBex.SqlServerStandIn
{
    enum K { Word, Name, Str, Num, Var, Op, Blob }

    sealed class Tok
    {
        public K Kind; public string Text;
        public Tok(K k, string t) { Kind = k; Text = t; }
        public string U => Kind == K.Word ? Text.ToUpperInvariant() : null;
        public bool Is(string word) => Kind == K.Word && string.Equals(Text, word, StringComparison.OrdinalIgnoreCase);
        public bool IsOp(string op) => Kind == K.Op && Text == op;
        public bool IsName => Kind == K.Word || Kind == K.Name;
        public override string ToString() => Text;
    }

    abstract class Stmt { }
    sealed class Simple : Stmt { public List<Tok> T = new List<Tok>(); }
    sealed class IfStmt : Stmt { public List<Tok> Cond = new List<Tok>(); public Stmt Then, Else; public bool Loop; } // Loop: WHILE
    sealed class Block : Stmt { public List<Stmt> Body = new List<Stmt>(); }

    static class TSql
    {
        public static List<Tok> Lex(string s)
        {
            var r = new List<Tok>(); int i = 0, n = s.Length;
            while (i < n)
            {
                char c = s[i];
                if (char.IsWhiteSpace(c)) { i++; continue; }
                if (c == '-' && i + 1 < n && s[i + 1] == '-') { while (i < n && s[i] != '\n') i++; continue; }
                if (c == '/' && i + 1 < n && s[i + 1] == '*') { int e = s.IndexOf("*/", i + 2, StringComparison.Ordinal); i = e < 0 ? n : e + 2; continue; }
                if (c == '\'' || ((c == 'N' || c == 'n') && i + 1 < n && s[i + 1] == '\''))
                {
                    if (c != '\'') i++;
                    var sb = new StringBuilder(); i++;
                    while (i < n) { if (s[i] == '\'') { if (i + 1 < n && s[i + 1] == '\'') { sb.Append('\''); i += 2; continue; } i++; break; } sb.Append(s[i++]); }
                    r.Add(new Tok(K.Str, sb.ToString())); continue;
                }
                if (c == '[' || c == '"')
                {
                    char close = c == '[' ? ']' : '"'; var sb = new StringBuilder(); i++;
                    while (i < n) { if (s[i] == close) { if (i + 1 < n && s[i + 1] == close) { sb.Append(close); i += 2; continue; } i++; break; } sb.Append(s[i++]); }
                    r.Add(new Tok(K.Name, sb.ToString())); continue;
                }
                if (c == '0' && i + 1 < n && (s[i + 1] == 'x' || s[i + 1] == 'X'))
                {
                    int st = i + 2; i = st; while (i < n && Uri.IsHexDigit(s[i])) i++;
                    r.Add(new Tok(K.Blob, s.Substring(st, i - st))); continue;
                }
                if (char.IsDigit(c) || (c == '.' && i + 1 < n && char.IsDigit(s[i + 1])))
                {
                    int st = i; while (i < n && (char.IsDigit(s[i]) || s[i] == '.')) i++;
                    if (i < n && (s[i] == 'e' || s[i] == 'E') && i + 1 < n && (char.IsDigit(s[i + 1]) || s[i + 1] == '-' || s[i + 1] == '+')) { i += 2; while (i < n && char.IsDigit(s[i])) i++; }
                    r.Add(new Tok(K.Num, s.Substring(st, i - st))); continue;
                }
                if (char.IsLetter(c) || c == '_' || c == '#' || c == '@')
                {
                    int st = i; i++; if (c == '@' && i < n && s[i] == '@') i++;
                    while (i < n && (char.IsLetterOrDigit(s[i]) || s[i] == '_' || s[i] == '$' || s[i] == '#' || s[i] == '@')) i++;
                    r.Add(new Tok(c == '@' ? K.Var : K.Word, s.Substring(st, i - st))); continue;
                }
                string two = i + 1 < n ? s.Substring(i, 2) : null;
                if (two == "<>" || two == "!=" || two == "<=" || two == ">=" || two == "||" || two == "!<" || two == "!>") { r.Add(new Tok(K.Op, two)); i += 2; continue; }
                r.Add(new Tok(K.Op, c.ToString())); i++;
            }
            return r;
        }

        // ---- statements ----
        internal static readonly HashSet<string> Starts = new HashSet<string> { "SELECT", "INSERT", "UPDATE", "DELETE", "CREATE", "DROP", "ALTER", "IF", "DECLARE", "SET", "BEGIN", "COMMIT", "ROLLBACK", "SAVE", "USE", "EXEC", "EXECUTE", "PRINT", "WITH", "GO", "TRUNCATE", "RETURN", "ELSE", "END", "RECONFIGURE", "CHECKPOINT", "DBCC", "WHILE" };

        public static List<Stmt> Parse(List<Tok> t)
        {
            int i = 0; var r = new List<Stmt>();
            while (i < t.Count) { var s = ParseStmt(t, ref i); if (s != null) r.Add(s); }
            return r;
        }

        static Stmt ParseStmt(List<Tok> t, ref int i)
        {
            while (i < t.Count && (t[i].IsOp(";") || t[i].Is("GO"))) i++;
            if (i >= t.Count) return null;
            if (t[i].Is("END") || t[i].Is("ELSE")) { i++; return null; } // stray
            if (t[i].Is("IF") || t[i].Is("WHILE"))
            {
                var s = new IfStmt { Loop = t[i].Is("WHILE") }; i++;
                ReadUntilStart(t, ref i, s.Cond, true);
                s.Then = ParseStmt(t, ref i);
                if (s.Loop) return s;
                while (i < t.Count && t[i].IsOp(";")) i++;
                if (i < t.Count && t[i].Is("ELSE")) { i++; s.Else = ParseStmt(t, ref i); }
                return s;
            }
            if (t[i].Is("BEGIN") && !(i + 1 < t.Count && (t[i + 1].Is("TRAN") || t[i + 1].Is("TRANSACTION") || t[i + 1].Is("DISTRIBUTED"))))
            {
                var b = new Block(); i++;
                if (i < t.Count && (t[i].Is("TRY") || t[i].Is("CATCH"))) i++;
                while (i < t.Count && !t[i].Is("END"))
                {
                    var s = ParseStmt(t, ref i); if (s != null) b.Body.Add(s);
                    while (i < t.Count && t[i].IsOp(";")) i++;
                }
                i++;
                if (i < t.Count && (t[i].Is("TRY") || t[i].Is("CATCH"))) i++;
                return b;
            }
            var sim = new Simple();
            if (t[i].Is("CREATE") && i + 1 < t.Count && (t[i + 1].Is("VIEW") || t[i + 1].Is("TRIGGER") || t[i + 1].Is("PROC") || t[i + 1].Is("PROCEDURE") || t[i + 1].Is("FUNCTION")))
            {
                while (i < t.Count && !t[i].Is("GO")) sim.T.Add(t[i++]);
                return sim;
            }
            sim.T.Add(t[i++]);
            ReadUntilStart(t, ref i, sim.T, false);
            return sim;
        }

        static void ReadUntilStart(List<Tok> t, ref int i, List<Tok> into, bool cond)
        {
            int depth = 0, cases = 0;
            string first = into.Count > 0 ? into[0].U : null;
            bool seenSet = false, seenValues = false, seenDml = false, seenUpdate = false;
            while (i < t.Count)
            {
                var k = t[i];
                if (k.IsOp("(")) depth++;
                else if (k.IsOp(")")) depth--;
                else if (depth == 0 && k.IsOp(";")) break;
                else if (k.Is("CASE")) cases++;
                else if (k.Is("END") && cases > 0) { cases--; into.Add(k); i++; continue; }
                else if (depth == 0 && cases == 0 && k.Kind == K.Word && Starts.Contains(k.U) && (cond || into.Count > 0))
                {
                    var prev = into.Count > 0 ? into[into.Count - 1] : null;
                    string u = k.U; bool cont = false;
                    if (cond && into.Count == 0 || prev != null && prev.Is("WITH")) cont = true; // ... WITH ROLLBACK IMMEDIATE
                    else if (u == "SELECT") cont = prev != null && (prev.Is("UNION") || prev.Is("ALL") || prev.Is("EXCEPT") || prev.Is("INTERSECT") || prev.IsOp("(")) || (first == "INSERT" && !seenValues && !seenDml) || (first == "WITH" && !seenDml) || (first == "CREATE" && prev != null && prev.Is("AS"));
                    else if (u == "SET") cont = (first == "UPDATE" || seenUpdate) && !seenSet || first == "ALTER"; // WITH CHANGE_TRACKING_CONTEXT (...) UPDATE t SET ...
                    else if (u == "INSERT" || u == "UPDATE" || u == "DELETE") cont = (prev != null && prev.Is("ON")) || (first == "WITH" && !seenDml);
                    else if (u == "DROP" || u == "ALTER") cont = first == "ALTER";
                    else if (u == "IF") cont = prev != null && (prev.Is("TABLE") || prev.Is("VIEW") || prev.Is("INDEX") || prev.Is("EXISTS") || prev.Is("DROP"));
                    else if (u == "WITH") cont = !(i + 2 < t.Count && t[i + 1].IsName && (t[i + 2].Is("AS") || t[i + 2].IsOp("("))) || first == "CREATE";
                    if (!cont) break;
                    if (u == "SET") seenSet = true;
                    if (u == "SELECT" || u == "INSERT" || u == "UPDATE" || u == "DELETE") seenDml = true;
                    if (u == "UPDATE") seenUpdate = true;
                }
                if (k.Is("VALUES")) seenValues = true;
                into.Add(k); i++;
            }
        }

        // ---- translation to SQLite ----
        public static readonly HashSet<string> StringTypes = new HashSet<string> { "char", "varchar", "nchar", "nvarchar", "text", "ntext", "xml", "sysname" };

        /// <summary>Tokens written back as T-SQL (a stored procedure's text).</summary>
        public static string Text(IEnumerable<Tok> t) => string.Join(" ", t.Select(k => k.Kind == K.Str ? "N'" + k.Text.Replace("'", "''") + "'" : k.Kind == K.Name ? "[" + k.Text.Replace("]", "]]") + "]" : k.Kind == K.Blob ? "0x" + k.Text : k.Text));

        public static string Q(string name) => "\"" + name.Replace("\"", "\"\"") + "\"";

        public static int Close(List<Tok> t, int open)
        {
            int d = 0;
            for (int j = open; j < t.Count; j++) { if (t[j].IsOp("(")) d++; else if (t[j].IsOp(")") && --d == 0) return j; }
            return t.Count;
        }

        public static List<List<Tok>> SplitArgs(List<Tok> t, int from, int to)
        {
            var r = new List<List<Tok>> { new List<Tok>() }; int d = 0;
            for (int j = from; j < to; j++)
            {
                if (t[j].IsOp("(")) d++; else if (t[j].IsOp(")")) d--;
                if (d == 0 && t[j].IsOp(",")) { r.Add(new List<Tok>()); continue; }
                r[r.Count - 1].Add(t[j]);
            }
            return r;
        }

    }

    /// <summary>Rewrites one T-SQL statement (tokens) as SQLite text; notes catalogue views used and result-column type hints.</summary>
    sealed class Translator
    {
        readonly Session s;
        public readonly HashSet<string> Catalogs = new HashSet<string>();
        public readonly Dictionary<int, string> Hints = new Dictionary<int, string>();
        public Translator(Session session) { s = session; }

        public string Run(List<Tok> t)
        {
            Infer(t);
            InsertDates(t);
            var sb = new StringBuilder();
            Emit(t, 0, t.Count, sb, true);
            return sb.ToString();
        }

        static readonly Dictionary<string, string> Renames = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "ISNULL", "ifnull" }, { "SUBSTRING", "substr" }, { "SCOPE_IDENTITY", "last_insert_rowid" }, { "LEFT", "tsql_left" }, { "RIGHT", "tsql_right" },
            { "NEWSEQUENTIALID", "newid" }, { "COUNT_BIG", "count" }, { "SYSDATETIME", "getdate" }, { "SYSUTCDATETIME", "getutcdate" }, { "CEILING", "tsql_ceiling" }, { "FLOOR", "tsql_floor" },
        };
        static readonly HashSet<string> DatePartFns = new HashSet<string>(StringComparer.OrdinalIgnoreCase) { "DATEADD", "DATEDIFF", "DATEPART", "DATENAME" };
        static readonly Dictionary<string, string> FnHints = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase)
        {
            { "COUNT", "int" }, { "COUNT_BIG", "bigint" }, { "GETDATE", "datetime" }, { "GETUTCDATE", "datetime" }, { "SYSDATETIME", "datetime2" }, { "NEWID", "uniqueidentifier" },
            { "LEN", "int" }, { "CHARINDEX", "int" }, { "DATEDIFF", "int" }, { "DATEPART", "int" }, { "DATEADD", "datetime" }, { "SCOPE_IDENTITY", "numeric" }, { "@@IDENTITY", "numeric" },
            { "@@ROWCOUNT", "int" }, { "CHANGE_TRACKING_CURRENT_VERSION", "bigint" }, { "@@TRANCOUNT", "int" }, { "OBJECT_ID", "int" }, { "DB_NAME", "nvarchar" }, { "YEAR", "int" }, { "MONTH", "int" }, { "DAY", "int" },
        };

        // Emit tokens [a,b) into sb. top: whether this range is the statement's outer level (select-list hints).
        void Emit(List<Tok> t, int a, int b, StringBuilder sb, bool top)
        {
            var limits = new Stack<string>(); limits.Push(null);
            string onTable = null, onQual = null; int onDepth = -1; // the ON of a join: its table, qualifier, depth
            for (int i = a; i < b; i++)
            {
                var k = t[i];
                string u = k.U;
                // SQL Server resolves a bare column in a join's ON among the tables joined so far, SQLite among the whole
                // FROM: a bare column of the joined table is qualified with it.
                if (onDepth >= 0 && limits.Count == onDepth && (u == "JOIN" || u == "WHERE" || u == "GROUP" || u == "ORDER" || u == "UNION" || u == "HAVING" || k.IsOp(")") || k.IsOp(";"))) onDepth = -1;
                if (u == "JOIN")
                {
                    int j = i + 1; while (j + 2 < b && t[j + 1].IsOp(".")) j += 2;
                    onTable = j < b && t[j].Kind != K.Op ? t[j].Text : null;
                    int q = j + 1 < b && t[j + 1].Is("AS") ? j + 2 : j + 1;
                    onQual = q < b && t[q].IsName && !t[q].Is("ON") ? t[q].Text : onTable;
                }
                else if (u == "ON" && onTable != null) onDepth = limits.Count;
                else if (onDepth >= 0 && k.IsName && !(i + 1 < b && (t[i + 1].IsOp(".") || t[i + 1].IsOp("("))) && !(i > a && t[i - 1].IsOp(".")) && s.HasColumn(onTable, k.Text))
                { sb.Append(TSql.Q(onQual)).Append('.').Append(TSql.Q(k.Text)).Append(' '); continue; }
                if (k.IsOp("(")) { limits.Push(null); sb.Append("( "); continue; }
                if (k.IsOp(")"))
                {
                    var l = limits.Pop(); if (l != null) sb.Append(" LIMIT ").Append(l).Append(' ');
                    sb.Append(") "); continue;
                }
                if (u == "TOP")
                {
                    string lim; int j = i + 1;
                    if (j < b && t[j].IsOp("(")) { int e = TSql.Close(t, j); var x = new StringBuilder(); Emit(t, j + 1, e, x, false); lim = x.ToString(); j = e + 1; }
                    else { lim = t[j].Kind == K.Var ? VarName(t[j].Text) : t[j].Text; j++; }
                    if (j < b && t[j].Is("PERCENT")) { j++; lim = null; }
                    if (j + 1 < b && t[j].Is("WITH") && t[j + 1].Is("TIES")) j += 2;
                    limits.Pop(); limits.Push(lim); i = j - 1; continue;
                }
                if (u == "WITH" && i + 1 < b && t[i + 1].IsOp("(") && i > a && (t[i - 1].IsName || t[i - 1].IsOp(")")) && IsHint(t, i + 1))
                { i = TSql.Close(t, i + 1); continue; }
                if (u == "COLLATE") { i++; continue; }
                if (u == "OPTION" && i + 1 < b && t[i + 1].IsOp("(")) { i = TSql.Close(t, i + 1); continue; }
                if (u == "NOLOCK" || u == "ROWLOCK") continue;
                if ((u == "CONVERT" || u == "CAST" || u == "TRY_CONVERT" || u == "TRY_CAST") && i + 1 < b && t[i + 1].IsOp("("))
                {
                    int e = TSql.Close(t, i + 1);
                    string type; int es, ee; string style = null;
                    if (u.EndsWith("CONVERT"))
                    {
                        var args = TSql.SplitArgs(t, i + 2, e);
                        type = string.Concat(args[0].Select(x => x.Text)).ToLowerInvariant();
                        es = i + 2 + args[0].Count + 1; ee = es + args[1].Count;
                        if (args.Count > 2) { var x = new StringBuilder(); Emit(args[2], 0, args[2].Count, x, false); style = x.ToString(); }
                    }
                    else
                    {
                        int asAt = e - 1; int d = 0;
                        for (int j = e - 1; j > i + 1; j--) { if (t[j].IsOp(")")) d++; else if (t[j].IsOp("(")) d--; else if (d == 0 && t[j].Is("AS")) { asAt = j; break; } }
                        type = string.Concat(t.Skip(asAt + 1).Take(e - asAt - 1).Select(x => x.Text)).ToLowerInvariant(); es = i + 2; ee = asAt;
                    }
                    sb.Append("tsql_convert('").Append(type).Append("', ");
                    Emit(t, es, ee, sb, false);
                    if (style != null) sb.Append(", ").Append(style);
                    sb.Append(") "); i = e; continue;
                }
                if (u == "CHANGETABLE" && i + 2 < b && t[i + 1].IsOp("(") && t[i + 2].Is("CHANGES"))
                {
                    int e = TSql.Close(t, i + 1);
                    var args = TSql.SplitArgs(t, i + 3, e);
                    var since = new StringBuilder(); Emit(args[1], 0, args[1].Count, since, false);
                    sb.Append(s.ChangeTable(args[0].Last(x => x.IsName).Text, since.ToString())).Append(' ');
                    i = e; continue;
                }
                if (u == "OBJECT_ID" && i + 2 < b && t[i + 2].Kind == K.Str)
                {
                    // a name in another database: attach it now, object_id() looks there
                    // (only a dotted name: 'ContactsView_E13BAC9A-B3E5-...' is one object's name, as SQL Server reads it)
                    var lexed = TSql.Lex(t[i + 2].Text);
                    var parts = lexed.Where(x => x.IsName).ToList();
                    if (parts.Count >= 3 && lexed.All(x => x.IsName || x.IsOp(".")) && !s.IsCurrentDb(parts[parts.Count - 3].Text)) s.Attach(parts[parts.Count - 3].Text);
                }
                if (k.Kind == K.Word && DatePartFns.Contains(k.Text) && i + 2 < b && t[i + 1].IsOp("("))
                { sb.Append(k.Text.ToLowerInvariant()).Append("('").Append(t[i + 2].Text.ToLowerInvariant()).Append("' "); limits.Push(null); i += 2; continue; }
                if (k.Kind == K.Word && i + 1 < b && t[i + 1].IsOp("(") && Renames.TryGetValue(k.Text, out var rn)) { sb.Append(rn).Append(' '); continue; }
                if (k.IsName && i + 2 < b && t[i + 1].IsOp(".") ) { i = EmitName(t, i, b, sb) - 1; continue; }
                if (k.Kind == K.Name || (k.Kind == K.Word && k.Text.Contains("#"))) { sb.Append(TSql.Q(k.Text)).Append(' '); continue; }
                if (k.Kind == K.Str) { sb.Append('\'').Append((IsDateLiteral(t, i) ? NormDate(k.Text) : k.Text).Replace("'", "''")).Append("' "); continue; }
                if (k.Kind == K.Blob) { sb.Append("X'").Append(k.Text.Length % 2 == 1 ? "0" + k.Text : k.Text).Append("' "); continue; }
                if (k.Kind == K.Var) { sb.Append(VarName(k.Text)).Append(' '); continue; }
                if (k.IsOp("+") && IsStringy(t, i - 1, a) || k.IsOp("+") && IsStringy(t, i + 1, a)) { sb.Append("|| "); continue; }
                if (u == "DELETE" && i == a && i + 1 < b && !t[i + 1].Is("FROM")) { sb.Append("DELETE FROM "); continue; }
                if (u == "INSERT" && i == a && i + 1 < b && !t[i + 1].Is("INTO")) { sb.Append("INSERT INTO "); continue; }
                sb.Append(k.Text).Append(' ');
            }
            var last = limits.Pop(); if (last != null) sb.Append(" LIMIT ").Append(last);
        }

        // ---- result types of expression columns (SQLite gives declared types for plain columns only) ----
        readonly Dictionary<string, string> aliases = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
        readonly HashSet<string> tables = new HashSet<string>(StringComparer.OrdinalIgnoreCase);

        void Infer(List<Tok> t)
        {
            for (int i = 0; i + 1 < t.Count; i++)
                if (t[i].Is("FROM") || t[i].Is("JOIN") || t[i].Is("INTO") || t[i].Is("UPDATE"))
                {
                    int j = i + 1; while (j + 1 < t.Count && t[j + 1].IsOp(".")) j += 2;
                    if (j < t.Count && t[j].IsName) tables.Add(t[j].Text);
                }
            var selects = new List<int>();
            for (int i = 0; i < t.Count; i++) if (t[i].Is("SELECT")) selects.Add(i);
            for (int pass = 0; pass < 2; pass++)
                for (int n = selects.Count - 1; n >= 0; n--)
                {
                    var items = SelectList(t, selects[n]);
                    for (int c = 0; c < items.Count; c++)
                    {
                        var (a, e, alias) = items[c];
                        string ty = ExprType(t, a, e);
                        if (alias != null && ty != null) aliases[alias] = ty;
                        if (n == 0 && pass == 1 && ty != null) Hints[c] = ty;
                    }
                }
        }

        /// <summary>Types of a view definition's result columns, by name, where they can be inferred.</summary>
        public Dictionary<string, string> ViewTypes(List<Tok> t)
        {
            var r = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            int sel = t.FindIndex(x => x.Is("SELECT"));
            if (sel < 0) return r;
            Infer(t);
            var items = SelectList(t, sel);
            for (int c = 0; c < items.Count; c++) if (items[c].Item3 != null && Hints.TryGetValue(c, out var ty)) r[items[c].Item3] = ty;
            return r;
        }

        // items of the select list starting at SELECT token i: (start, end, alias)
        static List<(int, int, string)> SelectList(List<Tok> t, int i)
        {
            var r = new List<(int, int, string)>();
            int j = i + 1;
            if (j < t.Count && (t[j].Is("DISTINCT") || t[j].Is("ALL"))) j++;
            if (j < t.Count && t[j].Is("TOP")) { j++; if (j < t.Count && t[j].IsOp("(")) j = TSql.Close(t, j); j++; if (j < t.Count && t[j].Is("PERCENT")) j++; }
            int start = j, d = 0;
            for (; j <= t.Count; j++)
            {
                bool end = j == t.Count || d == 0 && (t[j].IsOp(")") || t[j].Is("FROM") || t[j].Is("WHERE") || t[j].Is("UNION") || t[j].Is("ORDER") || t[j].Is("GROUP") || t[j].Is("INTO") || t[j].IsOp(";"));
                if (end || d == 0 && t[j].IsOp(","))
                {
                    int e = j; string alias = null;
                    if (e - start >= 2 && t[e - 1].IsName && (t[e - 2].Is("AS") || !(t[e - 2].IsOp(".") || t[e - 2].IsOp("(")) && e - start >= 2 && !t[e - 2].IsOp("+") && !t[e - 2].IsOp("-") && !t[e - 2].IsOp("*") && !t[e - 2].IsOp("/") && !t[e - 1].Is("END") && !t[e - 2].Is("ELSE") && !t[e - 2].Is("THEN")))
                    { alias = t[e - 1].Text; e -= t[e - 2].Is("AS") ? 2 : 1; }
                    else if (e - start == 3 && t[start].IsName && t[start + 1].IsOp("=")) { alias = t[start].Text; start += 2; }
                    if (e == start + 1 && t[start].IsName) alias = alias ?? t[start].Text;
                    else if (e == start + 3 && t[start + 1].IsOp(".")) alias = alias ?? t[start + 2].Text;
                    r.Add((start, e, alias));
                    if (end) break;
                    start = j + 1; continue;
                }
                if (t[j].IsOp("(")) d++; else if (t[j].IsOp(")")) d--;
            }
            return r;
        }

        string ExprType(List<Tok> t, int a, int e)
        {
            if (a >= e) return null;
            var k = t[a];
            if (e - a == 1)
            {
                if (k.Kind == K.Str) return "nvarchar";
                if (k.Kind == K.Num) return k.Text.Contains(".") ? "decimal(18," + (k.Text.Length - k.Text.IndexOf('.') - 1) + ")" : "int";
                if (k.Kind == K.Var) { FnHints.TryGetValue(k.Text, out var vh); return vh ?? s.VarType(k.Text); }
                if (k.IsName) return Col(k.Text);
                return null;
            }
            if (k.IsName && t[a + 1].IsOp(".") && e - a == 3 || (e - a == 5 && t[a + 3].IsOp("."))) return Col(t[e - 1].Text);
            if (k.IsOp("(") && TSql.Close(t, a) == e - 1) return ExprType(t, a + 1, e - 1);
            if (k.Is("dbo") && e - a > 3 && t[a + 1].IsOp(".")) return ExprType(t, a + 2, e);
            if (k.Is("CASE")) { for (int j = a; j < e; j++) if (t[j].Is("THEN")) { int x = j + 1, d = 0; while (x < e && !(d == 0 && (t[x].Is("WHEN") || t[x].Is("ELSE") || t[x].Is("END")))) { if (t[x].IsOp("(")) d++; else if (t[x].IsOp(")")) d--; x++; } return ExprType(t, j + 1, x); } }
            if (k.Kind == K.Word && a + 1 < e && t[a + 1].IsOp("(") && TSql.Close(t, a + 1) == e - 1)
            {
                string u = k.U;
                if (u == "TSQL_CONVERT" && t[a + 2].Kind == K.Str) return t[a + 2].Text; // a stored view's CONVERT, as Emit wrote it
                if (u == "CONVERT" || u == "TRY_CONVERT") return string.Concat(TSql.SplitArgs(t, a + 2, e - 1)[0].Select(x => x.Text)).ToLowerInvariant();
                if (u == "CAST" || u == "TRY_CAST") { for (int j = e - 2; j > a; j--) if (t[j].Is("AS")) return string.Concat(t.Skip(j + 1).Take(e - 2 - j).Select(x => x.Text)).ToLowerInvariant(); }
                if (FnHints.TryGetValue(u, out var h)) return h;
                if (s.UserFunctionType(k.Text) is string ut) return ut;
                if (u == "SUM" || u == "MIN" || u == "MAX" || u == "AVG" || u == "ISNULL" || u == "COALESCE" || u == "ABS" || u == "ROUND")
                {
                    var arg = TSql.SplitArgs(t, a + 2, e - 1)[0]; int st = a + 2;
                    if (arg.Count > 0 && arg[0].Is("DISTINCT")) st++;
                    string r = ExprType(t, st, a + 2 + arg.Count);
                    if (r == null && (u == "ISNULL" || u == "COALESCE")) { var args = TSql.SplitArgs(t, a + 2, e - 1); if (args.Count > 1) { int s2 = a + 2 + arg.Count + 1; r = ExprType(t, s2, s2 + args[1].Count); } }
                    return r;
                }
            }
            return null;
        }

        string Col(string name) => aliases.TryGetValue(name, out var a) ? a : s.ColumnType(name, tables);

        // ---- date literals compared with or stored in date columns are written as the stored form (yyyy-MM-dd HH:mm:ss.fff) ----
        readonly HashSet<int> dateLits = new HashSet<int>();
        static readonly HashSet<string> Cmp = new HashSet<string> { "=", "<", ">", "<=", ">=", "<>", "!=" };

        bool IsDateCol(List<Tok> t, int j)
        {
            if (j < 0 || j >= t.Count || !t[j].IsName) return false;
            while (j + 2 < t.Count && t[j + 1].IsOp(".") && t[j + 2].IsName) j += 2;
            string b = Types.Base(Col(t[j].Text));
            return b == "datetime" || b == "smalldatetime" || b == "date" || b == "datetime2";
        }

        bool IsDateLiteral(List<Tok> t, int i)
        {
            if (dateLits.Contains(i)) return true;
            if (i >= 2 && t[i - 1].Kind == K.Op && Cmp.Contains(t[i - 1].Text) && IsDateCol(t, i - 2)) return true;
            if (i + 2 < t.Count && t[i + 1].Kind == K.Op && Cmp.Contains(t[i + 1].Text)) { int j = i + 2; return IsDateCol(t, j); }
            if (i >= 2 && t[i - 1].Is("BETWEEN")) return IsDateCol(t, i - 2);
            if (i >= 4 && t[i - 1].Is("AND") && t[i - 3].Is("BETWEEN")) return IsDateCol(t, i - 4);
            return false;
        }

        static string NormDate(string s)
        {
            try { return Types.Date(s).ToString(Session.DateFmt, System.Globalization.CultureInfo.InvariantCulture); }
            catch (FormatException) { return s; }
        }

        // INSERT INTO t (a, b) VALUES ('...', ...): string values going into date columns
        void InsertDates(List<Tok> t)
        {
            if (t.Count < 4 || !t[0].Is("INSERT")) return;
            int open = t.FindIndex(x => x.IsOp("(")), values = t.FindIndex(x => x.Is("VALUES"));
            if (open < 0 || values < open) return;
            var cols = TSql.SplitArgs(t, open + 1, TSql.Close(t, open));
            for (int v = values + 1; v < t.Count && t[v].IsOp("("); )
            {
                int e = TSql.Close(t, v), pos = 0, d = 0;
                for (int j = v + 1; j < e; j++)
                {
                    if (t[j].IsOp("(")) d++; else if (t[j].IsOp(")")) d--;
                    else if (d == 0 && t[j].IsOp(",")) pos++;
                    else if (d == 0 && t[j].Kind == K.Str && pos < cols.Count && cols[pos].Count > 0)
                    { string b = Types.Base(Col(cols[pos].Last().Text)); if (b == "datetime" || b == "smalldatetime" || b == "date" || b == "datetime2") dateLits.Add(j); }
                }
                v = e + 1; if (v < t.Count && t[v].IsOp(",")) v++;
            }
        }

        static bool IsHint(List<Tok> t, int open)
        {
            int e = TSql.Close(t, open);
            for (int j = open + 1; j < e; j++) if (t[j].Is("NOLOCK") || t[j].Is("ROWLOCK") || t[j].Is("UPDLOCK") || t[j].Is("HOLDLOCK") || t[j].Is("READPAST") || t[j].Is("TABLOCK") || t[j].Is("INDEX")) return true;
            return false;
        }

        // '+' joins strings when an operand is of a string type (T-SQL), which SQLite writes as '||'
        bool IsStringy(List<Tok> t, int j, int a)
        {
            if (j < a || j >= t.Count) return false;
            int st = j, en = j + 1;
            if (t[j].IsOp(")"))
            {
                int d = 0; st = j;
                for (; st >= a; st--) { if (t[st].IsOp(")")) d++; else if (t[st].IsOp("(") && --d == 0) break; }
                if (st > a && t[st - 1].Kind == K.Word && !Keywords.Contains(t[st - 1].U)) st--;
            }
            else if (t[j].IsOp("(") || t[j].Kind == K.Word && j + 1 < t.Count && t[j + 1].IsOp("("))
            {
                en = TSql.Close(t, t[j].IsOp("(") ? j : j + 1) + 1;
            }
            else if (t[j].IsName)
            {
                while (st - 2 >= a && t[st - 1].IsOp(".") && t[st - 2].IsName) st -= 2;
                while (en + 1 < t.Count && t[en].IsOp(".") && t[en + 1].IsName) en += 2;
            }
            if (en - st == 1 && t[st].Kind == K.Var) return s.IsStringVar(t[st].Text);
            return TSql.StringTypes.Contains(Types.Base(ExprType(t, st, Math.Min(en, t.Count))));
        }

        static readonly HashSet<string> Keywords = new HashSet<string> { "AND", "OR", "NOT", "IN", "EXISTS", "WHEN", "THEN", "ELSE", "SELECT", "WHERE", "ON", "AS", "IS", "LIKE", "BETWEEN", "VALUES", "SET", "RETURN", "CASE" };

        public static string VarName(string v)
        {
            switch (v.ToUpperInvariant())
            {
                case "@@ROWCOUNT": return "tsql_rowcount()";
                case "@@IDENTITY": return "last_insert_rowid()";
                case "@@TRANCOUNT": return "trancount()";
                case "@@ERROR": return "0";
                case "@@SPID": return "spid()";
                case "@@VERSION": return "'Microsoft SQL Server 2008 R2 (WellaBex stand-in on SQLite)'";
                case "@@SERVERNAME": return "'WELLABEX'";
            }
            return v.ToLowerInvariant();
        }

        // a.b, db.dbo.t, dbo.t.c, sys.x, INFORMATION_SCHEMA.x
        int EmitName(List<Tok> t, int i, int b, StringBuilder sb)
        {
            var parts = new List<string> { t[i].Text }; int j = i + 1;
            while (j + 1 < b && t[j].IsOp(".") && (t[j + 1].IsName || t[j + 1].IsOp(".") || t[j + 1].IsOp("*")))
            {
                if (t[j + 1].IsOp(".")) { parts.Add(""); j++; continue; }
                parts.Add(t[j + 1].Text); j += 2;
            }
            if (parts.Count == 1) { sb.Append(TSql.Q(parts[0])).Append(' '); return j; }
            bool fn = j < b && t[j].IsOp("(");
            int sysAt = parts.FindIndex(p => p.Equals("sys", StringComparison.OrdinalIgnoreCase) || p.Equals("INFORMATION_SCHEMA", StringComparison.OrdinalIgnoreCase));
            if (sysAt >= 0 && sysAt == parts.Count - 2)
            {
                string view = (parts[sysAt].ToLowerInvariant() == "sys" ? "sys_" : "information_schema_") + parts[parts.Count - 1].ToLowerInvariant();
                Catalogs.Add(view); sb.Append(TSql.Q(view)).Append(' '); return j;
            }
            if (parts.Count == 3 && parts[0].Equals("dbo", StringComparison.OrdinalIgnoreCase)) { sb.Append(Last(parts[1])).Append('.').Append(Last(parts[2])).Append(' '); return j; } // dbo.table.column
            if (parts.Count >= 3)
            {
                string db = parts[parts.Count - 3], name = parts[parts.Count - 1];
                if (db.Length == 0 || s.IsCurrentDb(db)) { sb.Append(Last(name)).Append(' '); return j; }
                sb.Append(TSql.Q(s.Attach(db))).Append('.').Append(Last(name)).Append(' '); return j;
            }
            if (parts[0].Equals("dbo", StringComparison.OrdinalIgnoreCase) && !fn) { sb.Append(Last(parts[1])).Append(' '); return j; }
            if (parts[0].Equals("dbo", StringComparison.OrdinalIgnoreCase)) { sb.Append(parts[1]).Append(' '); return j; }
            sb.Append(string.Join(".", parts.Select(Last))).Append(' ');
            return j;
        }

        static string Last(string p) => p == "*" ? "*" : TSql.Q(p);
    }
}
