// Stand-in for SQL Server: CREATE/ALTER/DROP of databases, tables, indexes, views and stored procedures, rewritten for SQLite.
// Column types are kept as written (SQLite keeps them as declared types), which is how results get typed.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace WellaBex.SqlServerStandIn
{
    sealed partial class Session
    {
        static bool IsW(List<Tok> t, int i, string w) => i < t.Count && t[i].Is(w);

        /// <summary>Handles the statement when it is DDL this class rewrites; false lets it run as translated text.</summary>
        bool Ddl(List<Tok> t, bool inProc)
        {
            string k0 = t[0].U;
            int i = 1;
            if (IsW(t, i, "UNIQUE")) i++;
            if (IsW(t, i, "CLUSTERED") || IsW(t, i, "NONCLUSTERED")) i++;
            string what = i < t.Count ? t[i].U : null;
            colTypes = null;
            switch (what)
            {
                case "DATABASE":
                    {
                        string name = t[i + 1].Text;
                        if (k0 == "CREATE")
                        {
                            if (DbExists(name)) throw new SqlErr(1801, "Database '" + name + "' already exists. Choose a different database name.");
                            if (!CreateFileDb(name, t))
                            {
                                using (File.Create(DbPath(name))) { }
                                File.WriteAllText(Path.ChangeExtension(DbPath(name), ".name"), name);
                            }
                            BumpGen(name);
                        }
                        else if (k0 == "DROP")
                        {
                            if (!DbExists(name) || IsMaster(name)) throw new SqlErr(3701, "Cannot drop the database '" + name + "', because it does not exist or you do not have permission.", 11);
                            if (IsCurrentDb(name)) throw new SqlErr(3702, "Cannot drop database \"" + name + "\" because it is currently in use.");
                            if (!DropFileDb(name))
                            {
                                foreach (var f in new[] { "", "-wal", "-shm" }) File.Delete(DbPath(name) + f);
                                File.Delete(Path.ChangeExtension(DbPath(name), ".name"));
                            }
                            BumpGen(name);
                        }
                        else if (k0 == "ALTER")
                        {
                            if (!DbExists(name)) throw new SqlErr(5011, "User does not have permission to alter database '" + name + "', the database does not exist, or the database is not in a state that allows access checks.", 14);
                            int ct = t.FindIndex(x => x.Is("CHANGE_TRACKING"));
                            if (ct > 0 && ct + 2 < t.Count && t[ct + 1].IsOp("=") && t[ct + 2].Is("ON")) EnableCtDatabase(name);
                        }
                        o.Done(inProc, 0, 0, false); return true;
                    }
                case "TABLE":
                    if (k0 == "CREATE") { CreateTable(t, i + 1); o.Done(inProc, 0, 0, false); return true; }
                    if (k0 == "ALTER") { AlterTable(t, i + 1); o.Done(inProc, 0, 0, false); return true; }
                    return false;
                case "INDEX":
                    if (k0 == "DROP")
                    {
                        // DROP INDEX ix ON t / DROP INDEX t.ix
                        int on = t.FindIndex(x => x.Is("ON"));
                        string ix = on > 0 ? t[on - 1].Text : t.Last(x => x.IsName).Text;
                        NonQuery("DROP INDEX " + TSql.Q(ix));
                        o.Done(inProc, 0, 0, false); return true;
                    }
                    try { NonQuery(new Translator(this).Run(Strip(t, 0, t.Count))); }
                    catch (SqlErr e) when (e.Number == 2627 || e.Number == 2601) { throw new SqlErr(1505, "The CREATE UNIQUE INDEX statement terminated because a duplicate key was found.", 16); }
                    o.Done(inProc, 0, 0, false); return true;
                case "VIEW":
                    if (k0 == "ALTER")
                    {
                        int asAt = t.FindIndex(x => x.Is("AS"));
                        NonQuery("DROP VIEW IF EXISTS " + new Translator(this).Run(t.GetRange(2, asAt - 2)));
                        var c = new List<Tok>(t); c[0] = new Tok(K.Word, "CREATE");
                        t = c;
                    }
                    var sql = new Translator(this).Run(t);
                    NonQuery(sql);
                    o.Done(inProc, 0, 0, false); return true;
                case "FUNCTION": case "AGGREGATE": case "ASSEMBLY":
                    if (k0 != "CREATE") DropUserObject(k0 == "DROP" ? t : t.Take(t.FindIndex(x => x.IsOp("(") || x.Is("RETURNS"))).ToList(), what);
                    if (k0 != "DROP") CreateUserObject(t, what);
                    o.Done(inProc, 0, 0, false); return true;
                case "PROC": case "PROCEDURE":
                    {
                        // kept as its parameters' and body's text in the database; EXEC runs it (Session.RunProc)
                        int at = i + 1; string name = null;
                        for (; at < t.Count && (t[at].IsName && !t[at].Is("AS") || t[at].IsOp(".")); at++) if (t[at].IsName) name = t[at].Text;
                        if (k0 != "CREATE") Rows("DELETE FROM main.__standin_functions WHERE name = $0 AND kind = 'proc'", name);
                        if (k0 != "DROP")
                        {
                            if (Rows("SELECT 1 FROM main.__standin_functions WHERE name = $0", name).Count > 0) throw new SqlErr(2714, "There is already an object named '" + name + "' in the database.");
                            int asAt = t.FindIndex(at, x => x.Is("AS"));
                            Rows("INSERT INTO main.__standin_functions(name, kind, params, body) VALUES ($0, 'proc', $1, $2)", name, TSql.Text(t.GetRange(at, asAt - at)), TSql.Text(t.Skip(asAt + 1)));
                        }
                        o.Done(inProc, 0, 0, false); return true;
                    }
                case "TRIGGER":
                    if (k0 == "DROP") { o.Done(inProc, 0, 0, false); return true; }
                    throw new SqlErr(50000, k0 + " " + what + " is not supported by the SQL Server stand-in.");
            }
            return false;
        }

        // Drops SQL Server storage options: CLUSTERED, ON [PRIMARY], WITH (PAD_INDEX = ...), TEXTIMAGE_ON, ROWGUIDCOL, NOT FOR REPLICATION, INCLUDE (...)
        static List<Tok> Strip(List<Tok> t, int a, int b)
        {
            var r = new List<Tok>();
            for (int i = a; i < b; i++)
            {
                var k = t[i];
                if (k.Is("CLUSTERED") || k.Is("NONCLUSTERED") || k.Is("ROWGUIDCOL")) continue;
                if (k.Is("TEXTIMAGE_ON") || k.Is("FILESTREAM_ON")) { i++; continue; }
                if (k.Is("ON") && i + 1 < b && t[i + 1].IsName && !t[i + 1].Is("DELETE") && !t[i + 1].Is("UPDATE") && !(i + 2 < b && (t[i + 2].IsOp("(") || t[i + 2].IsOp(".")))) { i++; continue; }
                if ((k.Is("WITH") || k.Is("INCLUDE")) && i + 1 < b && t[i + 1].IsOp("(")) { i = TSql.Close(t, i + 1); continue; }
                if (k.Is("NOT") && i + 2 < b && t[i + 1].Is("FOR") && t[i + 2].Is("REPLICATION")) { i += 2; continue; }
                r.Add(k);
            }
            return r;
        }

        void Constraint(string name, string table, string kind, string reftbl)
        {
            if (name == null) return;
            using (var c = cn.CreateCommand())
            {
                c.CommandText = "INSERT INTO __standin_constraints(name, tbl, kind, reftbl) VALUES ($n, $t, $k, $r)";
                c.Parameters.AddWithValue("$n", name); c.Parameters.AddWithValue("$t", table); c.Parameters.AddWithValue("$k", kind); c.Parameters.AddWithValue("$r", (object)reftbl ?? DBNull.Value);
                c.ExecuteNonQuery();
            }
        }

        static string Kind(List<Tok> item, int at)
        {
            if (IsW(item, at, "PRIMARY")) return "PK";
            if (IsW(item, at, "UNIQUE")) return "UQ";
            if (IsW(item, at, "FOREIGN") || IsW(item, at, "REFERENCES")) return "F";
            if (IsW(item, at, "CHECK")) return "C";
            if (IsW(item, at, "DEFAULT")) return "D";
            return null;
        }

        static string RefTable(List<Tok> item)
        {
            int r = item.FindIndex(x => x.Is("REFERENCES"));
            if (r < 0) return null;
            int j = r + 1; string last = null;
            while (j < item.Count && (item[j].IsName || item[j].IsOp("."))) { if (item[j].IsName) last = item[j].Text; j++; }
            return last;
        }

        string ColumnDef(List<Tok> item, out bool identity, out string typeBase)
        {
            var sb = new StringBuilder();
            sb.Append(TSql.Q(item[0].Text)).Append(' ');
            int j = 1; identity = false; typeBase = "";
            if (j < item.Count && item[j].IsName && !item[j].Is("NOT") && !item[j].Is("NULL") && !item[j].Is("CONSTRAINT") && !item[j].Is("PRIMARY") && !item[j].Is("DEFAULT"))
            {
                typeBase = item[j].Text.ToLowerInvariant();
                string args = "";
                if (j + 1 < item.Count && item[j + 1].IsOp("("))
                {
                    int e = TSql.Close(item, j + 1);
                    var a = item.Skip(j + 2).Take(e - j - 2).Select(x => x.Text).ToList();
                    if (!a.Any(x => x.Equals("max", StringComparison.OrdinalIgnoreCase))) args = "(" + string.Join("", a) + ")";
                    j = e;
                }
                j++;
                int id = item.FindIndex(x => x.Is("IDENTITY"));
                if (id >= 0) { identity = true; sb.Append("INTEGER"); }
                else sb.Append(typeBase).Append(args);
                sb.Append(' ');
            }
            var rest = new List<Tok>();
            for (; j < item.Count; j++)
            {
                if (item[j].Is("IDENTITY")) { if (j + 1 < item.Count && item[j + 1].IsOp("(")) j = TSql.Close(item, j + 1); continue; }
                if (item[j].Is("CONSTRAINT")) { j++; continue; }
                rest.Add(item[j]);
            }
            if (rest.Count > 0) sb.Append(new Translator(this).Run(rest));
            if (TSql.StringTypes.Contains(typeBase) || typeBase == "uniqueidentifier") sb.Append(" COLLATE NOCASE");
            return sb.ToString();
        }

        void CreateTable(List<Tok> t, int at)
        {
            int open = t.FindIndex(at, x => x.IsOp("("));
            var nameToks = t.GetRange(at, open - at);
            string table = nameToks.Last(x => x.IsName).Text;
            string target = new Translator(this).Run(nameToks);
            bool temp = table.StartsWith("#");
            int close = TSql.Close(t, open);
            var items = TSql.SplitArgs(Strip(t, open + 1, close), 0, Strip(t, open + 1, close).Count);
            var defs = new List<string>(); string identityCol = null; var pkCols = new List<string>(); int pkItem = -1;
            foreach (var item in items)
            {
                if (item.Count == 0) continue;
                string cname = null; int k = 0;
                if (item[0].Is("CONSTRAINT")) { cname = item[1].Text; k = 2; }
                string kind = Kind(item, k);
                if (kind != null)
                {
                    Constraint(cname, table, kind, RefTable(item));
                    if (kind == "PK") { int p = item.FindIndex(x => x.IsOp("(")); pkCols = item.Skip(p + 1).Take(TSql.Close(item, p) - p - 1).Where(x => x.IsName && !x.Is("ASC") && !x.Is("DESC")).Select(x => x.Text).ToList(); pkItem = defs.Count; }
                    defs.Add(new Translator(this).Run(item.Skip(k).ToList()));
                    continue;
                }
                for (int c = 1; c < item.Count; c++)
                    if (item[c].Is("CONSTRAINT") && c + 1 < item.Count) Constraint(item[c + 1].Text, table, Kind(item, c + 2), RefTable(item));
                defs.Add(ColumnDef(item, out bool identity, out _));
                if (identity) identityCol = item[0].Text;
                if (item.Any(x => x.Is("PRIMARY"))) pkCols = new List<string> { item[0].Text };
            }
            if (identityCol != null)
            {
                int ci = defs.FindIndex(d => d.StartsWith(TSql.Q(identityCol) + " INTEGER"));
                if (pkCols.Count == 1 && pkCols[0].Equals(identityCol, StringComparison.OrdinalIgnoreCase))
                {
                    if (pkItem >= 0) defs.RemoveAt(pkItem);
                    ci = defs.FindIndex(d => d.StartsWith(TSql.Q(identityCol) + " INTEGER"));
                    defs[ci] = defs[ci].Replace(" PRIMARY KEY ", " ").Replace(" NOT NULL ", " ").Replace(TSql.Q(identityCol) + " INTEGER", TSql.Q(identityCol) + " INTEGER PRIMARY KEY AUTOINCREMENT");
                }
            }
            NonQuery("CREATE " + (temp ? "TEMP " : "") + "TABLE " + target + " (" + string.Join(", ", defs) + ")");
        }

        void AlterTable(List<Tok> t, int at)
        {
            int j = at; var nameToks = new List<Tok>();
            while (j < t.Count && (t[j].IsName && !(t[j].Is("ADD") || t[j].Is("DROP") || t[j].Is("ALTER") || t[j].Is("WITH") || t[j].Is("NOCHECK") || t[j].Is("CHECK") || t[j].Is("ENABLE") || t[j].Is("DISABLE")) || t[j].IsOp("."))) nameToks.Add(t[j++]);
            string table = nameToks.Last(x => x.IsName).Text, target = new Translator(this).Run(nameToks);
            if (IsW(t, j, "WITH")) j += 2; // WITH CHECK / NOCHECK
            string verb = j < t.Count ? t[j].U : null; j++;
            if (verb == "NOCHECK" || verb == "CHECK") return; // constraint checking switches: SQLite checks as it is set up
            if (verb == "ALTER") return; // ALTER COLUMN: SQLite keeps any value; the declared type stays
            if (verb == "ENABLE" && IsW(t, j, "CHANGE_TRACKING")) { EnableCt(table); return; }
            if (verb == "DISABLE" && IsW(t, j, "CHANGE_TRACKING")) { DisableCt(table); return; }
            var rest = Strip(t, j, t.Count);
            if (verb == "ADD")
            {
                foreach (var item in TSql.SplitArgs(rest, 0, rest.Count))
                {
                    if (item.Count == 0) continue;
                    if (item[0].Is("CONSTRAINT")) { Constraint(item[1].Text, table, Kind(item, 2), RefTable(item)); continue; }
                    if (Kind(item, 0) != null) continue;
                    if (item[0].Is("COLUMN")) item.RemoveAt(0);
                    var def = ColumnDef(item, out _, out _);
                    if (!item.Any(x => x.Is("DEFAULT"))) def = def.Replace("NOT NULL", "");
                    NonQuery("ALTER TABLE " + target + " ADD COLUMN " + def);
                }
            }
            else if (verb == "DROP")
            {
                foreach (var item in TSql.SplitArgs(rest, 0, rest.Count))
                {
                    if (item.Count == 0) continue;
                    if (item[0].Is("CONSTRAINT"))
                    {
                        using (var c = cn.CreateCommand()) { c.CommandText = "DELETE FROM __standin_constraints WHERE name = $n"; c.Parameters.AddWithValue("$n", item.Last().Text); c.ExecuteNonQuery(); }
                        continue;
                    }
                    NonQuery("ALTER TABLE " + target + " DROP COLUMN " + TSql.Q(item.Last().Text));
                }
            }
            else throw new SqlErr(102, "Incorrect syntax near '" + verb + "'.", 15);
        }
    }
}
