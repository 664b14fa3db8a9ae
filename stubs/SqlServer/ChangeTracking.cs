// Stand-in for SQL Server: change tracking (ALTER DATABASE/TABLE ... CHANGE_TRACKING, CHANGETABLE(CHANGES t, v),
// CHANGE_TRACKING_CURRENT_VERSION(), WITH CHANGE_TRACKING_CONTEXT) kept by SQLite triggers in side tables.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using Microsoft.Data.Sqlite;

namespace WellaBex.SqlServerStandIn
{
    sealed partial class Session
    {
        public byte[] CtContext;
        /// <summary>The statement running outside a transaction: a transaction of its own, as on SQL Server.</summary>
        public long CtStatement;
        static readonly string CtRun = Guid.NewGuid().ToString("N");
        /// <summary>The transaction that changes rows now: all its changes share one change version, as on SQL Server.</summary>
        public string CtTx => CtRun + ":" + (TranCount > 0 ? TranId : CtStatement);
        const string CtVersion = "__standin_ct_version";
        static string CtTable(string table) => "__standin_ct_" + table;

        /// <summary>ALTER DATABASE x SET CHANGE_TRACKING = ON: starts the database's change version at 0 (tx: the transaction that took the last version).</summary>
        void EnableCtDatabase(string db)
        {
            const string sql = "CREATE TABLE IF NOT EXISTS " + CtVersion + "(v INTEGER NOT NULL, tx TEXT); INSERT INTO " + CtVersion + "(v) SELECT 0 WHERE NOT EXISTS (SELECT 1 FROM " + CtVersion + ");";
            if (IsCurrentDb(db)) { Raw(sql); return; }
            if (!File.Exists(DbPath(db))) throw new SqlErr(5011, "User does not have permission to alter database '" + db + "', the database does not exist, or the database is not in a state that allows access checks.", 14);
            using (var c = new SqliteConnection(new SqliteConnectionStringBuilder { DataSource = DbPath(db), Pooling = false }.ToString()))
            {
                c.Open();
                using (var cmd = c.CreateCommand()) { cmd.CommandText = "PRAGMA busy_timeout=30000; " + sql; cmd.ExecuteNonQuery(); }
            }
        }

        List<(string name, string type)> PrimaryKey(string table)
        {
            var r = new List<(string, string)>();
            using (var c = cn.CreateCommand())
            {
                c.CommandText = "SELECT name, type FROM pragma_table_info($t) WHERE pk > 0 ORDER BY pk";
                c.Parameters.AddWithValue("$t", table);
                using (var rd = c.ExecuteReader()) while (rd.Read()) r.Add((rd.GetString(0), rd.GetString(1)));
            }
            return r;
        }

        bool Exists(string name, string schema = "main")
        {
            using (var c = cn.CreateCommand()) { c.CommandText = "SELECT count(*) FROM " + schema + ".sqlite_master WHERE name = $n COLLATE NOCASE"; c.Parameters.AddWithValue("$n", name); return Convert.ToInt64(c.ExecuteScalar()) > 0; }
        }

        /// <summary>ALTER TABLE t ENABLE CHANGE_TRACKING: a side table keyed like t records each row's last change.</summary>
        void EnableCt(string table)
        {
            if (!Exists(CtVersion)) throw new SqlErr(4996, "Change tracking must be enabled on database '" + Db + "' before it can be enabled on table '" + table + "'.");
            var pk = PrimaryKey(table);
            if (pk.Count == 0) throw new SqlErr(4997, "Cannot enable change tracking on table '" + table + "'. Change tracking requires a primary key on the table.");
            string ct = TSql.Q(CtTable(table)), cols = string.Join(", ", pk.Select(p => TSql.Q(p.name)));
            string next = "(SELECT v FROM " + CtVersion + ")", bump = "UPDATE " + CtVersion + " SET v = v + 1, tx = ct_tx() WHERE tx IS NOT ct_tx(); ";
            string Upsert(string row, string op) =>
                "INSERT INTO " + ct + " (" + cols + ", ver, cver, op, ctx) VALUES (" + string.Join(", ", pk.Select(p => row + "." + TSql.Q(p.name))) + ", " + next + ", " + (op == "I" ? next : "NULL") + ", '" + op + "', ct_context()) " +
                "ON CONFLICT (" + cols + ") DO UPDATE SET ver = excluded.ver, ctx = excluded.ctx" + (op == "U" ? "" : ", op = excluded.op" + (op == "I" ? ", cver = excluded.cver" : "")) + "; ";
            string t = TSql.Q(table);
            Raw("CREATE TABLE " + ct + " (" + string.Join(", ", pk.Select(p => TSql.Q(p.name) + " " + p.type)) + ", ver bigint NOT NULL, cver bigint, op TEXT NOT NULL, ctx varbinary, PRIMARY KEY (" + cols + "));" +
                "CREATE TRIGGER " + TSql.Q(CtTable(table) + "_i") + " AFTER INSERT ON " + t + " BEGIN " + bump + Upsert("NEW", "I") + "END;" +
                "CREATE TRIGGER " + TSql.Q(CtTable(table) + "_u") + " AFTER UPDATE ON " + t + " BEGIN " + bump + Upsert("NEW", "U") + "END;" +
                "CREATE TRIGGER " + TSql.Q(CtTable(table) + "_d") + " AFTER DELETE ON " + t + " BEGIN " + bump + Upsert("OLD", "D") + "END;");
        }

        void DisableCt(string table)
        {
            foreach (var s in new[] { "_i", "_u", "_d" }) Raw("DROP TRIGGER IF EXISTS " + TSql.Q(CtTable(table) + s));
            Raw("DROP TABLE IF EXISTS " + TSql.Q(CtTable(table)));
        }

        /// <summary>CHANGETABLE(CHANGES t, v) as a SQLite subquery: the key columns and SYS_CHANGE_* of rows changed after v
        /// (the creation version is the row's last insert's, also where the operation after v is an update or a delete).</summary>
        public string ChangeTable(string table, string since)
        {
            if (!Exists(CtTable(table))) throw new SqlErr(4998, "Change tracking is not enabled on table '" + table + "'.");
            string cols = string.Join(", ", PrimaryKey(CtTable(table)).Select(p => TSql.Q(p.name)));
            return "(SELECT " + cols + ", ver AS SYS_CHANGE_VERSION, cver AS SYS_CHANGE_CREATION_VERSION, " +
                "CASE WHEN op = 'D' THEN 'D' WHEN cver > (" + since + ") THEN 'I' ELSE 'U' END AS SYS_CHANGE_OPERATION, NULL AS SYS_CHANGE_COLUMNS, ctx AS SYS_CHANGE_CONTEXT FROM " +
                TSql.Q(CtTable(table)) + " WHERE ver > (" + since + "))";
        }

        public object CurrentCtVersion()
        {
            if (!Exists(CtVersion)) return null;
            using (var c = cn.CreateCommand()) { c.CommandText = "SELECT v FROM " + CtVersion; return c.ExecuteScalar(); }
        }
    }
}
