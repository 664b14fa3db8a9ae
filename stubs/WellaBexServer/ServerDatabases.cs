// Stand-in for the WellaBex server's databases: each is a database on the SQL Server stand-in, made on first use from
// the program's own schema and first values (the scripts WellaBex.Application embeds, split as
// MainForm.CreateLocalDatabase splits them), plus the tombstone tables that 023's server adapters read, plus one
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
                    File.WriteAllText(uidFile, Guid.NewGuid().ToString());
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
                foreach (var t in TombstoneTables(cn))
                    Run(cn, t, null);
                var o = Options.Current;
                Run(cn, "INSERT INTO [Users] ([UserId],[UserName],[Password],[FirstName],[LastName],[IsAdmin],[Profile],[IsInactive],[IsSales],[LastEditDate],[CreationDate]) " +
                    "VALUES (@UserId,@UserName,@Password,@UserName,'',1,'All',0,1,GETUTCDATE(),GETUTCDATE())",
                    new Dictionary<string, object> { { "@UserId", Guid.NewGuid() }, { "@UserName", o.Admin }, { "@Password", WellaBex.Wcf.SecurityHelper.Encode(o.Password) } });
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

        /// <summary>dbo.T_Tombstone (key, DeletionDate) for each server adapter that reads one, the key typed as in T.</summary>
        static IEnumerable<string> TombstoneTables(SqlConnection cn)
        {
            var result = new List<string>();
            var seen = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            using (var provider = new ClarityDataCacheServerSyncProvider(cn.ConnectionString))
            {
                foreach (var adapter in provider.SyncAdapters)
                {
                    var texts = new[] { adapter.SelectIncrementalDeletesCommand, adapter.SelectConflictDeletedRowsCommand }
                        .Where(c => c != null).Select(c => c.CommandText);
                    foreach (var text in texts)
                        foreach (Match m in Regex.Matches(text, @"SELECT\s+\[(\w+)\],\s*\[DeletionDate\]\s+FROM\s+dbo\.(\w+)_Tombstone", RegexOptions.IgnoreCase))
                        {
                            string key = m.Groups[1].Value, table = m.Groups[2].Value;
                            if (!seen.Add(table)) continue;
                            string type = "uniqueidentifier";
                            using (var cmd = cn.CreateCommand())
                            {
                                cmd.CommandText = "SELECT DATA_TYPE FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @t AND COLUMN_NAME = @c";
                                cmd.Parameters.AddWithValue("@t", table);
                                cmd.Parameters.AddWithValue("@c", key);
                                var t = cmd.ExecuteScalar() as string;
                                if (!string.IsNullOrEmpty(t)) type = t;
                            }
                            result.Add("CREATE TABLE [" + table + "_Tombstone] ([" + key + "] " + type + " NOT NULL PRIMARY KEY, [DeletionDate] datetime NOT NULL)");
                        }
                }
            }
            return result;
        }
    }
}
