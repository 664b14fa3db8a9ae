// Stand-in for SQL Server: one client session. Runs T-SQL statements on SQLite (one file per database) and
// sends the results back typed as SQL Server types, read from the tables' declared column types.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Text.RegularExpressions;
using Microsoft.Data.Sqlite;
using SQLitePCL;

namespace WellaBex.SqlServerStandIn
{
    sealed class SqlErr : Exception
    {
        public int Number; public byte Class;
        public SqlErr(int number, string message, byte cls = 16) : base(message) { Number = number; Class = cls; }
    }

    sealed class Col { public string Name; public string Type; public byte Prec = 38, Scale; }
    sealed class Rowset { public List<Col> Cols = new List<Col>(); public List<object[]> Rows = new List<object[]>(); }

    sealed partial class Session : IDisposable
    {
        static readonly CultureInfo Inv = CultureInfo.InvariantCulture;
        public const string DateFmt = "yyyy-MM-dd HH:mm:ss.fff";
        readonly string dataDir;
        public readonly string LoginDb;
        public readonly int Spid;
        public string Db;
        SqliteConnection cn;
        readonly HashSet<string> attached = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        readonly Dictionary<string, object> vars = new Dictionary<string, object>();
        Dictionary<string, object> pars = new Dictionary<string, object>();
        Dictionary<string, List<(string, string)>> colTypes;
        public int TranCount;
        public long TranId;
        static long tranSeq;
        Tds o;

        public Session(string dataDir, string db, int spid, Tds output, string attach = "")
        {
            this.dataDir = dataDir; Spid = spid; o = output;
            LoginDb = attach.Length > 0 ? AttachFile(db, attach) : string.IsNullOrEmpty(db) ? "master" : db;
            if (!DbExists(LoginDb)) throw new SqlErr(4060, "Cannot open database \"" + LoginDb + "\" requested by the login. The login failed.", 11);
            Open(LoginDb);
        }

        // one file per database: its name made a safe lower-case file name (a name may be a path, as with AttachDbFilename);
        // the name as created is kept beside it in <file>.name
        string DbPath(string name) => Link(name)?[0] ?? DefaultPath(name);
        string DefaultPath(string name) => Path.Combine(dataDir, new string(name.ToLowerInvariant().Select(c => Path.GetInvalidFileNameChars().Contains(c) || c == '\\' || c == ':' ? '_' : c).ToArray()) + ".db");
        static string DisplayName(string file) { var n = Path.ChangeExtension(file, ".name"); return File.Exists(n) ? File.ReadAllText(n) : Path.GetFileNameWithoutExtension(file); }
        bool IsMaster(string name) => name.Equals("master", StringComparison.OrdinalIgnoreCase) || name.Equals("tempdb", StringComparison.OrdinalIgnoreCase) || name.Equals("model", StringComparison.OrdinalIgnoreCase) || name.Equals("msdb", StringComparison.OrdinalIgnoreCase);
        bool DbExists(string name) => IsMaster(name) || File.Exists(DbPath(name));
        public bool IsCurrentDb(string name) => name.Equals(Db, StringComparison.OrdinalIgnoreCase);

        // bumped by CREATE/DROP DATABASE, so sessions still on a dropped database notice it
        static readonly System.Collections.Concurrent.ConcurrentDictionary<string, int> generations = new System.Collections.Concurrent.ConcurrentDictionary<string, int>(StringComparer.OrdinalIgnoreCase);
        int openGen;
        static int Gen(string db) => generations.TryGetValue(db, out var g) ? g : 0;
        static void BumpGen(string db) => generations.AddOrUpdate(db, 1, (k, g) => g + 1);

        void Open(string name)
        {
            cn?.Dispose(); attached.Clear(); colTypes = null; openGen = Gen(name);
            Db = IsMaster(name) ? "master" : DisplayName(DefaultPath(name));
            openFile = Link(Db)?[0];
            cn = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = IsMaster(name) ? ":memory:" : DbPath(Db), Pooling = false, Mode = IsMaster(name) ? SqliteOpenMode.ReadWriteCreate : SqliteOpenMode.ReadWrite }.ToString());
            cn.Open();
            // "name" is always a name, never a string (T-SQL's QUOTED_IDENTIFIER ON): SQLITE_DBCONFIG_DQS_DML / _DDL off
            raw.sqlite3_db_config(cn.Handle, 1013, 0, out int _); raw.sqlite3_db_config(cn.Handle, 1014, 0, out int _);
            Raw("PRAGMA foreign_keys=ON; PRAGMA busy_timeout=30000;" + (IsMaster(name) || openFile != null ? "" : " PRAGMA journal_mode=WAL;"));
            Functions.Register(cn, this);
            Raw("CREATE TABLE IF NOT EXISTS main.__standin_constraints(name TEXT COLLATE NOCASE, tbl TEXT COLLATE NOCASE, kind TEXT, reftbl TEXT COLLATE NOCASE)");
            Raw(CatalogViews);
            Raw(UserTables);
            RegisterUserFunctions();
        }

        const string CatalogViews = @"
CREATE TEMP TABLE sys_databases(name TEXT COLLATE NOCASE, database_id INTEGER, state INTEGER DEFAULT 0, state_desc TEXT DEFAULT 'ONLINE');
CREATE TEMP VIEW sys_objects AS SELECT name COLLATE NOCASE AS name, rowid AS object_id, CASE type WHEN 'table' THEN 'U' WHEN 'view' THEN 'V' ELSE 'TR' END COLLATE NOCASE AS type, 1 AS schema_id, 0 AS parent_object_id FROM main.sqlite_master WHERE type IN ('table','view','trigger') AND name NOT LIKE 'sqlite\_%' ESCAPE '\' AND name NOT LIKE '\_\_standin%' ESCAPE '\';
CREATE TEMP VIEW sys_tables AS SELECT name, object_id, type, schema_id FROM sys_objects WHERE type = 'U';
CREATE TEMP VIEW sys_views AS SELECT name, object_id, type, schema_id FROM sys_objects WHERE type = 'V';
CREATE TEMP VIEW sys_schemas AS SELECT 'dbo' COLLATE NOCASE AS name, 1 AS schema_id;
CREATE TEMP VIEW sys_columns AS SELECT m.rowid AS object_id, p.name COLLATE NOCASE AS name, p.cid + 1 AS column_id, 1 - p.""notnull"" AS is_nullable, tsql_typeinfo(p.type, 'bytes') AS max_length, tsql_typebase(p.type) COLLATE NOCASE AS type_name, 0 AS is_computed, (m.sql LIKE '%AUTOINCREMENT%' AND p.pk = 1 AND p.type = 'INTEGER') AS is_identity FROM main.sqlite_master m, pragma_table_info(m.name) p WHERE m.type IN ('table','view') AND m.name NOT LIKE '\_\_standin%' ESCAPE '\';
CREATE TEMP VIEW sys_indexes AS SELECT m.rowid AS object_id, il.name COLLATE NOCASE AS name, il.""unique"" AS is_unique, il.origin = 'pk' AS is_primary_key, il.seq + 1 AS index_id FROM main.sqlite_master m, pragma_index_list(m.name) il WHERE m.type = 'table';
CREATE TEMP VIEW information_schema_tables AS SELECT db_name() AS TABLE_CATALOG, 'dbo' COLLATE NOCASE AS TABLE_SCHEMA, name COLLATE NOCASE AS TABLE_NAME, CASE type WHEN 'U' THEN 'BASE TABLE' ELSE 'VIEW' END COLLATE NOCASE AS TABLE_TYPE FROM sys_objects WHERE type IN ('U','V');
CREATE TEMP VIEW information_schema_columns AS SELECT db_name() AS TABLE_CATALOG, 'dbo' COLLATE NOCASE AS TABLE_SCHEMA, m.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME, p.cid + 1 AS ORDINAL_POSITION, p.dflt_value AS COLUMN_DEFAULT, CASE WHEN p.""notnull"" THEN 'NO' ELSE 'YES' END AS IS_NULLABLE, tsql_typebase(p.type) COLLATE NOCASE AS DATA_TYPE, tsql_typeinfo(p.type, 'length') AS CHARACTER_MAXIMUM_LENGTH, tsql_typeinfo(p.type, 'precision') AS NUMERIC_PRECISION, tsql_typeinfo(p.type, 'scale') AS NUMERIC_SCALE FROM main.sqlite_master m, pragma_table_info(m.name) p WHERE m.type IN ('table','view') AND m.name NOT LIKE '\_\_standin%' ESCAPE '\';
CREATE TEMP VIEW information_schema_key_column_usage AS SELECT db_name() AS CONSTRAINT_CATALOG, 'dbo' AS CONSTRAINT_SCHEMA, coalesce((SELECT c.name FROM main.__standin_constraints c WHERE c.tbl = m.name AND c.kind = 'PK'), 'PK_' || m.name) COLLATE NOCASE AS CONSTRAINT_NAME, db_name() AS TABLE_CATALOG, 'dbo' COLLATE NOCASE AS TABLE_SCHEMA, m.name COLLATE NOCASE AS TABLE_NAME, p.name COLLATE NOCASE AS COLUMN_NAME, p.pk AS ORDINAL_POSITION FROM main.sqlite_master m, pragma_table_info(m.name) p WHERE m.type = 'table' AND p.pk > 0;
CREATE TEMP VIEW information_schema_constraint_column_usage AS SELECT TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME, COLUMN_NAME, CONSTRAINT_CATALOG, CONSTRAINT_SCHEMA, CONSTRAINT_NAME FROM information_schema_key_column_usage;
CREATE TEMP VIEW information_schema_table_constraints AS SELECT DISTINCT CONSTRAINT_CATALOG, CONSTRAINT_SCHEMA, CONSTRAINT_NAME, TABLE_SCHEMA, TABLE_NAME, 'PRIMARY KEY' COLLATE NOCASE AS CONSTRAINT_TYPE FROM information_schema_key_column_usage
 UNION ALL SELECT db_name(), 'dbo', name, 'dbo', tbl, CASE kind WHEN 'UQ' THEN 'UNIQUE' WHEN 'F' THEN 'FOREIGN KEY' ELSE 'CHECK' END FROM main.__standin_constraints WHERE kind IN ('UQ', 'F', 'C');
CREATE TEMP VIEW information_schema_referential_constraints AS SELECT db_name() AS CONSTRAINT_CATALOG, 'dbo' AS CONSTRAINT_SCHEMA, name COLLATE NOCASE AS CONSTRAINT_NAME, 'dbo' AS UNIQUE_CONSTRAINT_SCHEMA, reftbl AS UNIQUE_CONSTRAINT_NAME FROM main.__standin_constraints WHERE kind = 'F';
CREATE TEMP VIEW sys_foreign_keys AS SELECT name, (SELECT rowid FROM main.sqlite_master WHERE name = tbl) AS parent_object_id, (SELECT rowid FROM main.sqlite_master WHERE name = reftbl) AS referenced_object_id FROM main.__standin_constraints WHERE kind = 'F';";

        void Raw(string sql) { if (raw.sqlite3_exec(cn.Handle, sql) != raw.SQLITE_OK) throw Map(raw.sqlite3_errmsg(cn.Handle).utf8_to_string()); }

        public string Attach(string db)
        {
            if (IsMaster(db)) return "temp";
            if (attached.Add(db))
            {
                if (!File.Exists(DbPath(db))) throw new SqlErr(911, "Database '" + db + "' does not exist. Make sure that the name is entered correctly.");
                using (var c = cn.CreateCommand()) { c.CommandText = "ATTACH DATABASE $f AS " + TSql.Q(db); c.Parameters.AddWithValue("$f", DbPath(db)); c.ExecuteNonQuery(); }
            }
            return db;
        }

        public void Dispose() { try { if (TranCount > 0) Raw("ROLLBACK"); } catch { } cn?.Dispose(); cn = null; }

        /// <summary>sp_reset_connection: back to the login database, open transaction rolled back, the session's #temp tables dropped.</summary>
        public void Reset(bool keepTran)
        {
            vars.Clear(); varTypes.Clear(); fmtOnly = noCount = false;
            DropTempTables();
            if (!keepTran && TranCount > 0) { try { Raw("ROLLBACK"); } catch { } TranCount = 0; }
            if (!IsCurrentDb(LoginDb) && TranCount == 0 && DbExists(LoginDb)) Open(LoginDb);
        }

        List<string> TempTables()
        {
            var names = new List<string>();
            using (var c = cn.CreateCommand()) { c.CommandText = "SELECT name FROM temp.sqlite_master WHERE type = 'table' AND name LIKE '#%'"; using (var r = c.ExecuteReader()) while (r.Read()) names.Add(r.GetString(0)); }
            return names;
        }

        void DropTempTables(ICollection<string> keep = null)
        {
            foreach (var n in TempTables()) if (keep == null || !keep.Contains(n)) Raw("DROP TABLE temp." + TSql.Q(n));
        }

        // ---- running ----
        public void Run(string sql, Dictionary<string, object> parameters, bool inProc)
        {
            pars = parameters ?? new Dictionary<string, object>();
            if (depth == 0) { vars.Clear(); varTypes.Clear(); } // variables live for one batch
            depth++;
            try
            {
                if (Gen(Db) != openGen || FileGone())
                {
                    if (!File.Exists(DbPath(Db))) { string gone = Db; TranCount = 0; Open("master"); o.EnvDatabase("master", gone); throw new SqlErr(911, "Database '" + gone + "' does not exist. Make sure that the name is entered correctly."); }
                    TranCount = 0; Open(Db);
                }
                var sts = TSql.Parse(TSql.Lex(sql));
                // a batch that opens with a procedure's name runs it, as EXEC does
                if (sts.Count > 0 && sts[0] is Simple s0 && s0.T[0].Kind == K.Word && !TSql.Starts.Contains(s0.T[0].U)) s0.T.Insert(0, W("EXEC"));
                foreach (var st in sts) if (!Exec(st, inProc)) break;
            }
            catch (SqlErr e) { o.Error(e.Number, e.Class, e.Message); o.Done(inProc, Tds.DoneError, 0, false); }
            finally { depth--; }
        }

        int depth;

        bool Exec(Stmt st, bool inProc)
        {
            if (st is Block b) { foreach (var x in b.Body) if (!Exec(x, inProc)) return false; return true; }
            if (st is IfStmt f)
            {
                var cond = new List<Tok> { W("SELECT"), W("CASE"), W("WHEN") }; cond.AddRange(f.Cond); cond.AddRange(new[] { W("THEN"), new Tok(K.Num, "1"), W("ELSE"), new Tok(K.Num, "0"), W("END") });
                do // WHILE runs its statement again as long as the condition holds
                {
                    var r = Query(Translate(cond, out _), null);
                    bool yes = r.Rows.Count > 0 && Convert.ToInt64(r.Rows[0][0]) == 1;
                    var next = yes ? f.Then : f.Else;
                    if (next != null && !Exec(next, inProc)) return false;
                    if (!yes) return true;
                } while (f.Loop);
                return true;
            }
            var t = ((Simple)st).T;
            if (TranCount == 0) CtStatement = System.Threading.Interlocked.Increment(ref tranSeq);
            try { return ExecSimple(t, inProc); }
            catch (SqliteException e) { throw Map(e.Message); }
            catch (SqlErr e) when (e.Number == 208 && t[0].Is("DROP")) { throw new SqlErr(3701, "Cannot drop the object '" + t.Last().Text + "', because it does not exist or you do not have permission.", 11); }
        }

        static Tok W(string w) => new Tok(K.Word, w);

        string Translate(List<Tok> t, out Translator tr)
        {
            tr = new Translator(this);
            string sql = tr.Run(t);
            if (tr.Catalogs.Contains("sys_databases")) RefreshDatabases();
            return sql;
        }

        void RefreshDatabases()
        {
            Raw("DELETE FROM temp.sys_databases");
            var names = new List<string> { "master", "tempdb", "model", "msdb" };
            names.AddRange(Directory.GetFiles(dataDir, "*.db").Select(DisplayName).Concat(FileDbNames()).OrderBy(x => x));
            for (int i = 0; i < names.Count; i++)
                using (var c = cn.CreateCommand()) { c.CommandText = "INSERT INTO temp.sys_databases(name, database_id) VALUES ($n, $i)"; c.Parameters.AddWithValue("$n", names[i]); c.Parameters.AddWithValue("$i", i + 1); c.ExecuteNonQuery(); }
        }

        bool ExecSimple(List<Tok> t, bool inProc)
        {
            string k0 = t[0].U, k1 = t.Count > 1 ? t[1].U : null;
            string Name(int i) => t.Count > i ? t[i].Text : throw new SqlErr(102, "Incorrect syntax near '" + t[i - 1].Text + "'.", 15);
            switch (k0)
            {
                case "USE":
                    Use(Name(1)); o.Done(inProc, 0, 0, false); return true;
                case "PRINT": case "RECONFIGURE": case "CHECKPOINT": case "DBCC":
                    o.Done(inProc, 0, 0, false); return true;
                case "RETURN":
                    return false;
                case "SET":
                    if (t.Count > 1 && t[1].Kind == K.Var)
                    {
                        int eq = t.FindIndex(x => x.IsOp("="));
                        Assign(t[1].Text, Scalar(t.Skip(eq + 1).ToList())); RowCount = 1;
                    }
                    else if (k1 == "FMTONLY") fmtOnly = t.Count > 2 && t[2].Is("ON");
                    else if (k1 == "NOCOUNT") noCount = t.Count > 2 && t[2].Is("ON");
                    o.Done(inProc, 0, 0, false); return true;
                case "DECLARE":
                    foreach (var d in TSql.SplitArgs(t, 1, t.Count))
                    {
                        if (d.Count == 0 || d[0].Kind != K.Var) continue;
                        int eq = d.FindIndex(x => x.IsOp("="));
                        string tn = d.Count > 1 ? (d[1].Is("AS") ? d[2] : d[1]).Text.ToLowerInvariant() : "";
                        varTypes[d[0].Text.ToLowerInvariant()] = tn;
                        vars[d[0].Text.ToLowerInvariant()] = eq < 0 ? null : Scalar(d.Skip(eq + 1).ToList());
                    }
                    o.Done(inProc, 0, 0, false); return true;
                case "BEGIN":
                    BeginTran(); o.Done(inProc, 0, 0, false); return true;
                case "COMMIT":
                    CommitTran(); o.Done(inProc, 0, 0, false); return true;
                case "ROLLBACK":
                    {
                        string sp = t.Count > 2 && t[2].IsName ? t[2].Text : null;
                        RollbackTran(sp); o.Done(inProc, 0, 0, false); return true;
                    }
                case "SAVE":
                    SaveTran(Name(2)); o.Done(inProc, 0, 0, false); return true;
                case "EXEC":
                case "EXECUTE":
                    return Exec(t, inProc);
                case "TRUNCATE":
                    t = new List<Tok> { W("DELETE"), W("FROM") }.Concat(t.Skip(2)).ToList(); break;
                case "CREATE":
                case "ALTER":
                case "DROP":
                    if (Ddl(t, inProc)) return true;
                    break;
            }
            if (k0 == "WITH" && k1 == "CHANGE_TRACKING_CONTEXT")
            {
                int e = TSql.Close(t, 2);
                CtContext = Scalar(t.GetRange(3, e - 3)) as byte[];
                try { return ExecSimple(t.Skip(e + 1).ToList(), inProc); } finally { CtContext = null; }
            }
            if (k0 == "INSERT" && k1 == "BULK")
            {
                int open = t.FindIndex(x => x.IsOp("("));
                bulkTarget = new Translator(this).Run(t.GetRange(2, open - 2));
                bulkCols = TSql.SplitArgs(t, open + 1, TSql.Close(t, open)).Select(c => TSql.Q(c[0].Text)).ToList();
                o.Done(inProc, 0, 0, false); return true;
            }
            if (k0 == "INSERT" || k0 == "UPDATE" || k0 == "DELETE") t = ThroughView(t);
            if (k0 == "UPDATE") t = UpdateFrom(t);
            // SELECT @v = expr, ...
            if (k0 == "SELECT" && t.Count > 2 && t[1].Kind == K.Var && t[2].IsOp("="))
            {
                var items = new List<string>(); var sel = new List<Tok> { W("SELECT") };
                int from = t.FindIndex(x => x.Is("FROM")); int end = from < 0 ? t.Count : from;
                var args = TSql.SplitArgs(t, 1, end);
                for (int i = 0; i < args.Count; i++) { items.Add(args[i][0].Text.ToLowerInvariant()); if (i > 0) sel.Add(new Tok(K.Op, ",")); sel.AddRange(args[i].Skip(2)); }
                sel.AddRange(t.Skip(end));
                var r = Query(Translate(sel, out _), null);
                if (r.Rows.Count > 0) for (int i = 0; i < items.Count; i++) Assign(items[i], r.Rows[r.Rows.Count - 1][i]);
                RowCount = r.Rows.Count;
                o.Done(inProc, Tds.DoneCount, r.Rows.Count, true); return true;
            }
            var sql = Translate(t, out var tr);
            if (k0 == "SELECT" || (k0 == "WITH" && t.Any(x => x.Is("SELECT")) && !t.Any(x => x.Is("INSERT") || x.Is("UPDATE") || x.Is("DELETE"))))
            {
                var r = Query(fmtOnly ? "SELECT * FROM (" + sql + ") LIMIT 0" : sql, tr);
                o.Rows(r); o.Done(inProc, Tds.DoneCount, r.Rows.Count, true);
                RowCount = r.Rows.Count;
            }
            else
            {
                int n = NonQuery(sql);
                bool dml = k0 == "INSERT" || k0 == "UPDATE" || k0 == "DELETE" || k0 == "WITH";
                if (!dml) colTypes = null;
                o.Done(inProc, dml && !noCount ? Tds.DoneCount : (ushort)0, dml ? n : 0, false);
                RowCount = dml ? n : 0;
            }
            return true;
        }

        // INSERT/UPDATE/DELETE on a view over one table (CREATE VIEW v AS SELECT * FROM t) change t, as SQL Server's updatable views do
        List<Tok> ThroughView(List<Tok> t)
        {
            int i = 1;
            if (i < t.Count && (t[i].Is("INTO") || t[i].Is("FROM"))) i++;
            while (i + 2 < t.Count && t[i + 1].IsOp(".")) i += 2;
            if (i >= t.Count || !t[i].IsName) return t;
            string view;
            using (var c = cn.CreateCommand()) { c.CommandText = "SELECT sql FROM main.sqlite_master WHERE type = 'view' AND name = $n COLLATE NOCASE"; c.Parameters.AddWithValue("$n", t[i].Text); view = c.ExecuteScalar() as string; }
            var m = view == null ? null : Regex.Match(view, @"\bAS\s+SELECT\s+\*\s+FROM\s+""([^""]+)""\s*$", RegexOptions.IgnoreCase);
            if (m == null || !m.Success) return t;
            var r = new List<Tok>(t); r[i] = new Tok(K.Name, m.Groups[1].Value); return r;
        }

        readonly Dictionary<string, string> varTypes = new Dictionary<string, string>();
        public int RowCount; // @@ROWCOUNT

        // SET @v / SELECT @v = : an RPC parameter of that name (an OUTPUT one goes back to the client), else a variable
        void Assign(string name, object value)
        {
            name = name.ToLowerInvariant();
            if (pars.ContainsKey(name)) pars[name] = value; else vars[name] = value;
        }
        bool fmtOnly, noCount;
        string bulkTarget;
        List<string> bulkCols;

        /// <summary>Rows of a bulk load (SqlBulkCopy) into the table named by the INSERT BULK before it; all or none.</summary>
        public int BulkInsert(List<object[]> rows)
        {
            if (bulkTarget == null) throw new SqlErr(4864, "Bulk load data was sent without an INSERT BULK statement.");
            string sql = "INSERT INTO " + bulkTarget + " (" + string.Join(", ", bulkCols) + ") VALUES (" + string.Join(", ", bulkCols.Select((c, i) => "@bulk" + i)) + ")";
            bulkTarget = null;
            if (TranCount == 0) CtStatement = System.Threading.Interlocked.Increment(ref tranSeq);
            Raw("SAVEPOINT bulkload");
            try
            {
                foreach (var row in rows)
                {
                    pars = new Dictionary<string, object>();
                    for (int i = 0; i < row.Length; i++) pars["@bulk" + i] = row[i];
                    NonQuery(sql);
                }
                Raw("RELEASE bulkload");
            }
            catch { Raw("ROLLBACK TO bulkload"); Raw("RELEASE bulkload"); throw; }
            return rows.Count;
        }

        // T-SQL "UPDATE t SET t.c = s.c FROM T AS t INNER JOIN S AS s ON cond WHERE w" as SQLite's
        // "UPDATE T AS t SET c = s.c FROM S AS s WHERE (cond) AND (w)"
        static List<Tok> UpdateFrom(List<Tok> t)
        {
            int d = 0, from = -1, where = -1, setAt = t.FindIndex(x => x.Is("SET"));
            for (int i = 0; i < t.Count; i++)
            {
                if (t[i].IsOp("(")) d++; else if (t[i].IsOp(")")) d--;
                else if (d == 0 && t[i].Is("FROM") && from < 0) from = i;
                else if (d == 0 && t[i].Is("WHERE") && from >= 0) where = i;
            }
            if (setAt < 0) return t;
            int setEnd = from < 0 ? (where < 0 ? t.Count : where) : from;
            var r = new List<Tok>(); var tail = new List<Tok>();
            var sets = TSql.SplitArgs(t, setAt + 1, setEnd).Select(a => a.Count > 3 && a[1].IsOp(".") && a[3].IsOp("=") ? a.Skip(2).ToList() : a).ToList();
            if (from < 0) return t.Take(setAt + 1).Concat(Join(sets)).Concat(t.Skip(setEnd)).ToList();
            int fe = where < 0 ? t.Count : where, j = from + 1;
            var name = new List<Tok>();
            while (j < fe && (t[j].IsName && !t[j].Is("AS") && !t[j].Is("INNER") && !t[j].Is("JOIN") || t[j].IsOp("."))) { if (name.Count > 0 && !t[j].IsOp(".") && !name.Last().IsOp(".")) break; name.Add(t[j++]); }
            if (j < fe && t[j].Is("AS")) j++;
            string alias = j < fe && t[j].IsName && !t[j].Is("INNER") && !t[j].Is("JOIN") && !t[j].Is("LEFT") ? t[j++].Text : name.Last().Text;
            if (!alias.Equals(t[1].Text, StringComparison.OrdinalIgnoreCase) || j >= fe) return t.Take(setAt + 1).Concat(Join(sets)).Concat(t.Skip(setEnd)).ToList();
            if (t[j].Is("INNER")) j++;
            if (!t[j].Is("JOIN")) return t;
            j++;
            int on = j; d = 0;
            while (on < fe && !(d == 0 && t[on].Is("ON"))) { if (t[on].IsOp("(")) d++; else if (t[on].IsOp(")")) d--; on++; }
            r.Add(t[0]); r.AddRange(name); r.Add(new Tok(K.Word, "AS")); r.Add(new Tok(K.Name, alias)); r.Add(t[setAt]); r.AddRange(Join(sets));
            r.Add(new Tok(K.Word, "FROM")); r.AddRange(t.GetRange(j, on - j)); r.Add(new Tok(K.Word, "WHERE")); r.Add(new Tok(K.Op, "("));
            r.AddRange(t.GetRange(on + 1, fe - on - 1)); r.Add(new Tok(K.Op, ")"));
            if (where >= 0) { r.Add(new Tok(K.Word, "AND")); r.Add(new Tok(K.Op, "(")); r.AddRange(t.Skip(where + 1)); r.Add(new Tok(K.Op, ")")); }
            return r;
        }

        static IEnumerable<Tok> Join(List<List<Tok>> items) => items.SelectMany((a, i) => i == 0 ? a : new[] { new Tok(K.Op, ",") }.Concat(a));

        object Scalar(List<Tok> expr)
        {
            var t = new List<Tok> { W("SELECT") }; t.AddRange(expr);
            var r = Query(Translate(t, out _), null);
            return r.Rows.Count > 0 ? r.Rows[0][0] : null;
        }

        bool Exec(List<Tok> t, bool inProc)
        {
            if (t.Count > 1 && t[1].IsOp("("))
            {
                var inner = Scalar(t.Skip(2).Take(TSql.Close(t, 1) - 2).ToList()) as string;
                var saved = pars; Run(inner ?? "", pars, inProc); pars = saved; return true;
            }
            int pi = 1;
            for (int j = 1; j < t.Count && (t[j].IsName || t[j].IsOp(".")); j++) if (t[j].IsName) pi = j;
            string proc = t.Count > 1 ? t[pi].Text : "";
            switch (proc.ToLowerInvariant())
            {
                case "sp_detach_db": case "sp_configure": case "sp_delete_database_backuphistory": case "sp_reset_connection":
                    o.Done(inProc, 0, 0, false); return true;
                case "sp_tablecollations_100":
                    {
                        string table = TSql.Lex(Convert.ToString(Value(t.Skip(pi + 1).ToList()))).Last(x => x.IsName).Text;
                        var r = new Rowset();
                        foreach (var (n, ty) in new[] { ("colid", "int"), ("name", "nvarchar"), ("tds_collation", "varbinary"), ("collation_name", "nvarchar") }) r.Cols.Add(new Col { Name = n, Type = ty });
                        using (var c = cn.CreateCommand())
                        {
                            c.CommandText = "SELECT cid + 1, name, type FROM pragma_table_info($t, $s) ORDER BY cid";
                            c.Parameters.AddWithValue("$t", table); c.Parameters.AddWithValue("$s", table.StartsWith("#") ? "temp" : "main");
                            using (var rd = c.ExecuteReader())
                                while (rd.Read())
                                {
                                    bool str = TSql.StringTypes.Contains(Types.Base(rd.GetString(2)));
                                    r.Rows.Add(new object[] { rd.GetInt32(0), rd.GetString(1), str ? new byte[] { 0x09, 0x04, 0xD0, 0x00, 0x34 } : null, str ? "SQL_Latin1_General_CP1_CI_AS" : null });
                                }
                        }
                        o.Rows(r); o.Done(inProc, Tds.DoneCount, r.Rows.Count, true); return true;
                    }
                case "sp_executesql":
                    {
                        var args = TSql.SplitArgs(t, 2, t.Count);
                        string stmt = Convert.ToString(Value(args[0]));
                        var p = new Dictionary<string, object>(pars);
                        foreach (var a in args.Skip(2)) if (a.Count > 2 && a[0].Kind == K.Var && a[1].IsOp("=")) p[a[0].Text.ToLowerInvariant()] = Value(a.Skip(2).ToList());
                        var saved = pars; Run(stmt, p, inProc); pars = saved; return true;
                    }
            }
            var stored = Rows("SELECT params, body FROM main.__standin_functions WHERE name = $0 AND kind = 'proc'", proc).FirstOrDefault();
            if (stored == null) throw new SqlErr(2812, "Could not find stored procedure '" + proc + "'.");
            RunProc(proc, TSql.Lex((string)stored[0]), (string)stored[1], TSql.SplitArgs(t, pi + 1, t.Count).Where(a => a.Count > 0).ToList(), inProc);
            return true;
        }

        /// <summary>A stored procedure's body run as SQL Server runs it: its parameters from the arguments (by position, or
        /// @name = value), else the RPC's parameters of their names, else their defaults; its own variables; the #temp tables
        /// it made dropped at its end.</summary>
        void RunProc(string proc, List<Tok> decl, string body, List<List<Tok>> args, bool inProc)
        {
            var p = new Dictionary<string, object>(); var types = new Dictionary<string, string>();
            var ps = TSql.SplitArgs(decl, 0, decl.Count).Select(d => d.Where(x => !x.IsOp("(") && !x.IsOp(")")).ToList()).Where(d => d.Count > 1 && d[0].Kind == K.Var).ToList();
            for (int n = 0; n < ps.Count; n++)
            {
                string name = ps[n][0].Text.ToLowerInvariant(); int eq = ps[n].FindIndex(x => x.IsOp("="));
                var named = args.FirstOrDefault(a => a.Count > 2 && a[1].IsOp("=") && a[0].Text.Equals(name, StringComparison.OrdinalIgnoreCase));
                if (named != null) p[name] = Value(named.Skip(2).ToList());
                else if (n < args.Count && !(args[n].Count > 2 && args[n][1].IsOp("="))) p[name] = Value(args[n]);
                else if (pars.TryGetValue(name, out var v)) p[name] = v;
                else if (eq > 0) p[name] = Value(ps[n].Skip(eq + 1).ToList());
                else throw new SqlErr(201, "Procedure or function '" + proc + "' expects parameter '" + ps[n][0].Text + "', which was not supplied.");
                types[name] = ps[n][ps[n][1].Is("AS") ? 2 : 1].Text.ToLowerInvariant();
            }
            var saved = (pars, new Dictionary<string, object>(vars), new Dictionary<string, string>(varTypes));
            var temps = TempTables();
            vars.Clear(); varTypes.Clear();
            foreach (var x in types) varTypes[x.Key] = x.Value;
            try { Run(body, p, true); }
            finally
            {
                DropTempTables(temps);
                pars = saved.Item1; vars.Clear(); varTypes.Clear();
                foreach (var x in saved.Item2) vars[x.Key] = x.Value;
                foreach (var x in saved.Item3) varTypes[x.Key] = x.Value;
            }
            o.Done(inProc, 0, 0, false);
        }

        object Value(List<Tok> e) => e.Count == 1 && e[0].Kind == K.Str ? e[0].Text : Scalar(e);

        void Use(string db)
        {
            if (!DbExists(db)) throw new SqlErr(911, "Database '" + db + "' does not exist. Make sure that the name is entered correctly.");
            if (TranCount > 0 && !IsCurrentDb(db)) throw new SqlErr(226, "USE statement not allowed within multi-statement transaction (stand-in).");
            string old = Db;
            if (!IsCurrentDb(db)) Open(db);
            o.EnvDatabase(Db, old);
        }

        public void BeginTran()
        {
            if (TranCount++ == 0)
            {
                Raw("BEGIN IMMEDIATE");
                TranId = System.Threading.Interlocked.Increment(ref tranSeq);
                o.EnvTran(8, TranId);
            }
        }

        public void CommitTran()
        {
            if (TranCount == 0) throw new SqlErr(3902, "The COMMIT TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            if (--TranCount == 0) { Raw("COMMIT"); o.EnvTran(9, TranId); }
        }

        public void RollbackTran(string savepoint)
        {
            if (TranCount == 0) throw new SqlErr(3903, "The ROLLBACK TRANSACTION request has no corresponding BEGIN TRANSACTION.");
            if (!string.IsNullOrEmpty(savepoint) && saves.Contains(savepoint)) { Raw("ROLLBACK TO " + TSql.Q(savepoint)); return; }
            TranCount = 0; saves.Clear(); Raw("ROLLBACK"); o.EnvTran(10, TranId);
        }

        readonly HashSet<string> saves = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
        public void SaveTran(string name)
        {
            if (TranCount == 0) throw new SqlErr(628, "Cannot issue SAVE TRANSACTION when there is no active transaction.");
            saves.Add(name); Raw("SAVEPOINT " + TSql.Q(name));
        }

        // Statements run through SQLitePCL's raw API: the declared column types (decltype) type the results.
        sqlite3_stmt Prepare(string sql)
        {
            if (raw.sqlite3_prepare_v2(cn.Handle, sql, out sqlite3_stmt st) != raw.SQLITE_OK) throw Map(raw.sqlite3_errmsg(cn.Handle).utf8_to_string());
            for (int i = 1; i <= raw.sqlite3_bind_parameter_count(st); i++)
            {
                string n = raw.sqlite3_bind_parameter_name(st, i).utf8_to_string();
                if (!pars.TryGetValue(n, out var v) && !vars.TryGetValue(n, out v) && !varTypes.ContainsKey(n))
                { st.Dispose(); throw new SqlErr(137, "Must declare the scalar variable \"" + n + "\".", 15); }
                switch (ToSqlite(v))
                {
                    case long l: raw.sqlite3_bind_int64(st, i, l); break;
                    case int x: raw.sqlite3_bind_int64(st, i, x); break;
                    case short x: raw.sqlite3_bind_int64(st, i, x); break;
                    case byte x: raw.sqlite3_bind_int64(st, i, x); break;
                    case double d: raw.sqlite3_bind_double(st, i, d); break;
                    case string x: raw.sqlite3_bind_text(st, i, x); break;
                    case byte[] x: raw.sqlite3_bind_blob(st, i, x); break;
                    default: raw.sqlite3_bind_null(st, i); break;
                }
            }
            return st;
        }

        void Step(sqlite3_stmt st, Action row)
        {
            int rc;
            while ((rc = raw.sqlite3_step(st)) == raw.SQLITE_ROW) row?.Invoke();
            if (rc != raw.SQLITE_DONE) throw Map(raw.sqlite3_errmsg(cn.Handle).utf8_to_string());
        }

        // 2627 for a primary key or unique constraint, 2601 for a unique index (CREATE UNIQUE INDEX)
        SqlErr Duplicate(string table, List<string> cols)
        {
            List<string> Cols(string sql) { using (var c = cn.CreateCommand()) { c.CommandText = sql; var r = new List<string>(); using (var rd = c.ExecuteReader()) while (rd.Read()) r.Add(rd.GetString(0)); return r; } }
            string tq = "'" + table.Replace("'", "''") + "'";
            bool Same(List<string> a) => a.Count == cols.Count && a.Zip(cols, (p, q) => p.Equals(q, StringComparison.OrdinalIgnoreCase)).All(z => z);
            string Named(string kind) => Cols("SELECT name FROM main.__standin_constraints WHERE tbl = " + tq + " AND kind = '" + kind + "'").FirstOrDefault();
            try
            {
                if (Same(Cols("SELECT name FROM pragma_table_info(" + tq + ") WHERE pk > 0 ORDER BY pk")))
                    return new SqlErr(2627, "Violation of PRIMARY KEY constraint '" + (Named("PK") ?? "PK_" + table) + "'. Cannot insert duplicate key in object 'dbo." + table + "'.", 14);
                foreach (var ix in Cols("SELECT name FROM pragma_index_list(" + tq + ") WHERE \"unique\" AND origin = 'c'"))
                    if (Same(Cols("SELECT name FROM pragma_index_info('" + ix.Replace("'", "''") + "') ORDER BY seqno")))
                        return new SqlErr(2601, "Cannot insert duplicate key row in object 'dbo." + table + "' with unique index '" + ix + "'.", 14);
            }
            catch (SqliteException) { }
            return new SqlErr(2627, "Violation of UNIQUE KEY constraint '" + (Named("UQ") ?? "UQ_" + table) + "'. Cannot insert duplicate key in object 'dbo." + table + "'.", 14);
        }

        public static object ToSqlite(object v)
        {
            switch (v)
            {
                case null: return DBNull.Value;
                case Guid g: return g.ToString("D");
                case DateTime d: return d.ToString(DateFmt, Inv);
                case bool b: return b ? 1L : 0L;
                case decimal m: return (double)m;
                case float f: return (double)f;
                case DateTimeOffset dto: return dto.DateTime.ToString(DateFmt, Inv);
                case TimeSpan ts: return ts.ToString();
            }
            return v;
        }

        int NonQuery(string sql)
        {
            using (var st = Prepare(sql)) { Step(st, null); return raw.sqlite3_changes(cn.Handle); }
        }

        Rowset Query(string sql, Translator tr)
        {
            var r = new Rowset();
            using (var st = Prepare(sql))
            {
                int n = raw.sqlite3_column_count(st);
                var decl = new string[n];
                for (int i = 0; i < n; i++)
                {
                    string name = raw.sqlite3_column_name(st, i).utf8_to_string() ?? "";
                    if (!Regex.IsMatch(name, @"^[\w@#$]+$")) name = "";
                    string h = null; tr?.Hints.TryGetValue(i, out h);
                    decl[i] = raw.sqlite3_column_decltype(st, i).utf8_to_string() ?? h;
                    r.Cols.Add(new Col { Name = name });
                }
                Step(st, () =>
                {
                    var row = new object[n];
                    for (int i = 0; i < n; i++)
                        switch (raw.sqlite3_column_type(st, i))
                        {
                            case raw.SQLITE_INTEGER: row[i] = raw.sqlite3_column_int64(st, i); break;
                            case raw.SQLITE_FLOAT: row[i] = raw.sqlite3_column_double(st, i); break;
                            case raw.SQLITE_TEXT: row[i] = raw.sqlite3_column_text(st, i).utf8_to_string(); break;
                            case raw.SQLITE_BLOB: row[i] = raw.sqlite3_column_blob(st, i).ToArray(); break;
                        }
                    r.Rows.Add(row);
                });
                for (int i = 0; i < n; i++) Types.Resolve(r.Cols[i], decl[i], r.Rows, i);
            }
            return r;
        }

        // declared column types of the current database: name -> (table, type)
        public string ColumnType(string name, ICollection<string> tables)
        {
            if (colTypes == null)
            {
                colTypes = new Dictionary<string, List<(string, string)>>(StringComparer.OrdinalIgnoreCase);
                var objects = new List<string>();
                var views = new Dictionary<string, string>();
                using (var c = cn.CreateCommand())
                {
                    c.CommandText = "SELECT name, type, sql FROM main.sqlite_master WHERE type IN ('table','view')";
                    using (var rd = c.ExecuteReader()) while (rd.Read()) { objects.Add(rd.GetString(0)); if (rd.GetString(1) == "view") views[rd.GetString(0)] = rd.GetString(2); }
                }
                foreach (string m in objects)
                    using (var c = cn.CreateCommand())
                    {
                        c.CommandText = "SELECT name, type FROM pragma_table_info($m)"; c.Parameters.AddWithValue("$m", m);
                        // A view over a dropped view or table: SQLite can't read its columns, SQL Server keeps it
                        // in its catalog until it is used, so the other objects' columns are still read.
                        try
                        {
                            using (var rd = c.ExecuteReader())
                                while (rd.Read())
                                {
                                    if (!colTypes.TryGetValue(rd.GetString(0), out var l)) colTypes[rd.GetString(0)] = l = new List<(string, string)>();
                                    l.Add((m, rd.IsDBNull(1) ? "" : rd.GetString(1)));
                                }
                        }
                        catch (SqliteException) { }
                    }
                // SQLite types a view's plain columns only; SQL Server types its expression columns too (CONVERT(bit, 1) AS IsTask)
                foreach (var v in views)
                {
                    var types = new Translator(this).ViewTypes(TSql.Lex(v.Value));
                    foreach (var col in colTypes)
                        for (int j = 0; j < col.Value.Count; j++)
                            if (col.Value[j].Item1 == v.Key && col.Value[j].Item2 == "" && types.TryGetValue(col.Key, out var ty)) col.Value[j] = (v.Key, ty);
                }
            }
            if (!colTypes.TryGetValue(name, out var list)) return null;
            var hit = list.Where(x => tables.Contains(x.Item1) && x.Item2 != "").Select(x => x.Item2).FirstOrDefault();
            if (hit != null) return hit;
            var typed = list.Where(x => x.Item2 != "").ToList();
            return typed.Count > 0 && typed.Select(x => Types.Base(x.Item2)).Distinct().Count() == 1 ? typed[0].Item2 : null;
        }

        // whether a table of the current database has the column
        public bool HasColumn(string table, string name)
        {
            ColumnType(name, new string[0]);
            return colTypes.TryGetValue(name, out var list) && list.Any(x => string.Equals(x.Item1, table, StringComparison.OrdinalIgnoreCase));
        }

        public string VarType(string name)
        {
            name = name.ToLowerInvariant();
            if (varTypes.TryGetValue(name, out var t)) return t;
            object v = pars.TryGetValue(name, out var pv) ? pv : vars.TryGetValue(name, out var vv) ? vv : null;
            switch (v)
            {
                case string _: return "nvarchar";
                case int _: case short _: return "int";
                case long _: return "bigint";
                case bool _: return "bit";
                case decimal _: return "decimal(38,10)";
                case double _: case float _: return "float";
                case DateTime _: return "datetime";
                case Guid _: return "uniqueidentifier";
                case byte[] _: return "varbinary";
            }
            return null;
        }

        public bool IsStringVar(string name) => TSql.StringTypes.Contains(Types.Base(VarType(name)));

        public SqlErr Map(string m)
        {
            var mm = Regex.Match(m, @"^SQLite Error \d+: '(.*)'\.?$", RegexOptions.Singleline);
            string msg = mm.Success ? mm.Groups[1].Value : m;
            Match x;
            if ((x = Regex.Match(msg, @"UNIQUE constraint failed: (\w+)\.")).Success) return Duplicate(x.Groups[1].Value, Regex.Matches(msg, @"\w+\.(\w+)").Cast<Match>().Select(c => c.Groups[1].Value).ToList());
            if (msg.StartsWith("Conversion failed")) return new SqlErr(245, msg);
            if (msg.Contains("is not a recognized datepart option")) return new SqlErr(155, msg, 15);
            if ((x = Regex.Match(msg, @"duplicate column name: (\w+)")).Success) return new SqlErr(2705, "Column names in each table must be unique. Column name '" + x.Groups[1].Value + "' is specified more than once.");
            if ((x = Regex.Match(msg, @"NOT NULL constraint failed: (\w+)\.(\w+)")).Success)
                return new SqlErr(515, "Cannot insert the value NULL into column '" + x.Groups[2].Value + "', table 'dbo." + x.Groups[1].Value + "'; column does not allow nulls. INSERT fails.");
            if (msg.Contains("FOREIGN KEY constraint failed") || msg.Contains("CHECK constraint failed"))
                return new SqlErr(547, "The statement conflicted with a constraint (" + msg + ").");
            if ((x = Regex.Match(msg, @"no such (?:table|view|index): (.*)")).Success) return new SqlErr(208, "Invalid object name '" + x.Groups[1].Value + "'.");
            if ((x = Regex.Match(msg, @"no such column: (.*)")).Success) return new SqlErr(207, "Invalid column name '" + x.Groups[1].Value + "'.");
            if ((x = Regex.Match(msg, @"(?:table|view|index) ""?(\w+)""? already exists")).Success) return new SqlErr(2714, "There is already an object named '" + x.Groups[1].Value + "' in the database.");
            if (msg.Contains("database is locked") || msg.Contains("busy")) return new SqlErr(1222, "Lock request time out period exceeded.");
            if (msg.Contains("syntax error")) return new SqlErr(102, "Incorrect syntax (" + msg + ").", 15);
            return new SqlErr(50000, msg);
        }
    }
}
