// Stand-in for the WellaBex server's databases: each is a database on the SQL Server stand-in, made on first use from
// the program's own schema and first values (the scripts WellaBex.Application embeds, split as
// MainForm.CreateLocalDatabase splits them), plus what 023's server adapters read and write beyond it (views and tombstone tables), plus one
// administrator (the name and password given at start). Its UID is kept in the stand-in's data folder.
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using WellaBex.Synchronization;

namespace WellaBex.ServerStandIn
{
    sealed class ServerDb
    {
        public string Name, ConnectionString;
        public Guid Uid;
        public readonly object Lock = new object();
    }

    static class ServerDatabases
    {
        /// <summary>The administrator's id: the program's own fixed admin id (MainForm.CreateLocalDatabase, single version).</summary>
        static readonly Guid AdminId = new Guid("00000000-0000-0000-0000-0000000000ad");
        static readonly Dictionary<string, ServerDb> open = new Dictionary<string, ServerDb>(StringComparer.OrdinalIgnoreCase);

        static string Connection(string catalog)
        {
            return string.Format(CultureInfo.InvariantCulture, "Data Source=127.0.0.1,{0};Initial Catalog={1};User ID=sa;Password=wellabex;Enlist=false;Pooling=false",
                Options.Current.SqlPort, catalog);
        }

        /// <summary>The server database NAME (kept as "Server_NAME" on the SQL Server stand-in), made on first use.</summary>
        public static ServerDb Get(string name)
        {
            lock (open)
            {
                ServerDb db;
                if (open.TryGetValue(name, out db)) return db;
                if (!Regex.IsMatch(name, @"^\w+$")) throw new ArgumentException("Bad server database name " + name);
                string catalog = "Server_" + name;
                db = new ServerDb { Name = name, ConnectionString = Connection(catalog) };
                string uidFile = Path.Combine(Options.Current.DataDir, catalog + ".uid");
                if (!Exists(catalog))
                {
                    try { Create(catalog, db.ConnectionString); }
                    catch (Exception ex) { Console.Error.WriteLine("making the server database {0} failed: {1}", name, ex); throw; }
                    Console.WriteLine("server database {0} made on the SQL Server stand-in as {1}", name, catalog);
                }
                db.Uid = File.Exists(uidFile) ? new Guid(File.ReadAllText(uidFile).Trim()) : Guid.NewGuid();
                if (!File.Exists(uidFile)) File.WriteAllText(uidFile, db.Uid.ToString());
                open[name] = db;
                return db;
            }
        }

        static bool Exists(string catalog)
        {
            using (var cn = new SqlConnection(Connection("master")))
            using (var cmd = cn.CreateCommand())
            {
                cn.Open();
                cmd.CommandText = "SELECT COUNT(*) FROM sys.databases WHERE name = @name";
                cmd.Parameters.AddWithValue("@name", catalog);
                return Convert.ToInt32(cmd.ExecuteScalar(), CultureInfo.InvariantCulture) > 0;
            }
        }

        static void Create(string catalog, string connectionString)
        {
            using (var cn = new SqlConnection(Connection("master")))
            using (var cmd = cn.CreateCommand())
            {
                cn.Open();
                cmd.CommandText = "CREATE DATABASE [" + catalog + "]";
                cmd.ExecuteNonQuery();
            }
            using (var cn = new SqlConnection(connectionString))
            {
                cn.Open();
                foreach (var script in ProgramScripts("script").Concat(ProgramScripts("values")))
                    Run(cn, script, null);
                foreach (var t in AdapterObjects(cn).ToList())
                    Run(cn, t, null);
                var o = Options.Current;
                Run(cn, "INSERT INTO [Users] ([UserId],[UserName],[Password],[FirstName],[LastName],[IsAdmin],[Profile],[IsInactive],[IsSales],[LastEditDate],[CreationDate]) " +
                    "VALUES (@UserId,@UserName,@Password,@UserName,'',1,'All',0,1,GETUTCDATE(),GETUTCDATE())",
                    new Dictionary<string, object> { { "@UserId", AdminId }, { "@UserName", o.Admin }, { "@Password", WellaBex.Wcf.SecurityHelper.Encode(o.Password) } });
            }
        }

        static void Run(SqlConnection cn, string sql, Dictionary<string, object> values)
        {
            using (var cmd = cn.CreateCommand())
            {
                cmd.CommandText = sql;
                if (values != null) foreach (var v in values) cmd.Parameters.AddWithValue(v.Key, v.Value);
                cmd.ExecuteNonQuery();
            }
        }

        /// <summary>The statements of the program's embedded script NAME.sql, split by MainForm.SplitScripts.</summary>
        static IEnumerable<string> ProgramScripts(string name)
        {
            var app = typeof(WellaBex.Application.MainForm).Assembly;
            string text;
            using (var s = app.GetManifestResourceStream("WellaBex.Application." + name + ".sql"))
            using (var r = new StreamReader(s))
                text = r.ReadToEnd();
            var split = typeof(WellaBex.Application.MainForm).GetMethod("SplitScripts", BindingFlags.Static | BindingFlags.NonPublic | BindingFlags.Public);
            return (IEnumerable<string>)split.Invoke(null, new object[] { text });
        }

        /// <summary>What 023's server adapters read and write beyond the program's schema: the server's views
        /// WcfApi_T over the program's table T and CompatibleAttachments over Attachments (the adapter reads its changes
        /// there and writes Attachments), then dbo.T_Tombstone (the keys typed as in T, and DeletionDate) for each
        /// adapter that reads one.</summary>
        static IEnumerable<string> AdapterObjects(SqlConnection cn)
        {
            var texts = new List<string>();
            using (var provider = new ClarityDataCacheServerSyncProvider(cn.ConnectionString))
                foreach (var a in provider.SyncAdapters)
                    texts.AddRange(new[] { a.InsertCommand, a.UpdateCommand, a.DeleteCommand, a.SelectIncrementalInsertsCommand, a.SelectIncrementalUpdatesCommand,
                        a.SelectIncrementalDeletesCommand, a.SelectConflictUpdatedRowsCommand, a.SelectConflictDeletedRowsCommand }.Where(c => c != null).Select(c => c.CommandText));
            var names = new HashSet<string>(texts.SelectMany(t => Regex.Matches(t, @"\bdbo\.\[?(\w+)").Cast<Match>().Select(m => m.Groups[1].Value)), StringComparer.OrdinalIgnoreCase);
            foreach (var n in names.Where(n => !n.EndsWith("_Tombstone", StringComparison.OrdinalIgnoreCase) && !ObjectExists(cn, n)))
            {
                string source = n.Equals("CompatibleAttachments", StringComparison.OrdinalIgnoreCase) ? "Attachments" : n.StartsWith("WcfApi_", StringComparison.OrdinalIgnoreCase) ? n.Substring(7) : null;
                if (source != null && ObjectExists(cn, source))
                    Run(cn, "CREATE VIEW [" + n + "] AS SELECT * FROM [" + source + "]", null);
            }
            var done = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            foreach (var text in texts)
                foreach (Match m in Regex.Matches(text, @"SELECT\s+((?:\[\w+\],\s*)+)\[DeletionDate\]\s+FROM\s+dbo\.(\w+)_Tombstone", RegexOptions.IgnoreCase))
                {
                    string table = m.Groups[2].Value;
                    if (!done.Add(table) || ObjectExists(cn, table + "_Tombstone")) continue;
                    var keys = Regex.Matches(m.Groups[1].Value, @"\[(\w+)\]").Cast<Match>().Select(k => k.Groups[1].Value).ToList();
                    var columns = keys.Select(k => "[" + k + "] " + ColumnType(cn, table, k) + " NOT NULL");
                    yield return "CREATE TABLE [" + table + "_Tombstone] (" + string.Join(", ", columns) + ", [DeletionDate] datetime NOT NULL, PRIMARY KEY (" + string.Join(", ", keys.Select(k => "[" + k + "]")) + "))";
                }
        }

        static bool ObjectExists(SqlConnection cn, string name)
        {
            using (var cmd = cn.CreateCommand())
            {
                cmd.CommandText = "SELECT COUNT(*) FROM sys.objects WHERE name = @name";
                cmd.Parameters.AddWithValue("@name", name);
                return Convert.ToInt32(cmd.ExecuteScalar(), CultureInfo.InvariantCulture) > 0;
            }
        }

        static string ColumnType(SqlConnection cn, string table, string column)
        {
            using (var cmd = cn.CreateCommand())
            {
                cmd.CommandText = "SELECT DATA_TYPE FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @t AND COLUMN_NAME = @c";
                cmd.Parameters.AddWithValue("@t", table);
                cmd.Parameters.AddWithValue("@c", column);
                var t = cmd.ExecuteScalar() as string;
                return string.IsNullOrEmpty(t) ? "uniqueidentifier" : t;
            }
        }
    }
}
