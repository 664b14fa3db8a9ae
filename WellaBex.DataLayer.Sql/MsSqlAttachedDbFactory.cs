/*
 * Provides the SQL Server implementation of the database factory, command timeout, exception and
 * engine-information contracts, leaving engine start/stop, attach/detach and connection-string
 * building to subclasses. Database creation derives a database name from the connection string,
 * runs the replication provider's create scripts against a server-level connection, then feeds the
 * caller's scripts through ExecuteCreateScripts on a connection to the new database.
 * OpenConnectionInternal is the shared open path: it retries a few transient failures and switches
 * each newly opened session to READ UNCOMMITTED. A lock counter paired with a key object lets
 * OnCloseDb reset the count without earlier lock handles later pushing it below zero.
 * MsSqlAttachedDbFactory adds loader factories rooted in the folder that holds the database file.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data.Common;
using System.Data;
using System.Threading;
using WellaBex;
using System.Data.SqlClient;
using System.Data.SqlTypes;
using System.IO;
using System.Text.RegularExpressions;
using Microsoft.Win32;
using System.Globalization;
using System.Windows.Forms;
using static WellaBex.GCF;

namespace WellaBex.DataLayer
{
    public abstract class MsSqlBaseDbFactory: IDbFactory, IDbExceptionHandler, IDbEngineInfo
    {
        #region Visual studio support, DDL
        /// <summary>
        /// Captures the first run of word characters after a leading "Create table" and an optional
        /// "[". For "CREATE TABLE [dbo].[Orders]" the group n is "dbo", not "Orders", because the
        /// match stops at the closing bracket.
        /// </summary>
        private static Regex regexCreateTableMatch = new Regex(@"^\s*Create\s+table\s+\[?(?<n>\w+)", RegexOptions.IgnoreCase);
        #endregion
        /// <summary>
        /// Identity token for the current lock generation; OnCloseDb swaps in a new object so
        /// handles made before the swap stop changing countOfLocks.
        /// </summary>
        private object countOfLockKey= new object();

        static MsSqlBaseDbFactory()
        {
            // Registered once per process, so every exception LogService logs can include the
            // individual SqlError entries of a SqlException.
            LogService.RegisterExceptionDetailProvider(GetSqlExceptionDetails);
        }

        protected MsSqlBaseDbFactory()
        {
            // The value is read as an integer: Convert.ToInt32 turns a missing value (null) into
            // 0, so a missing value leaves the flag false, while a non-numeric string would throw
            // here.
            using (var key = Registry.CurrentUser.OpenSubKey(@"Software\WellaBex\SqlExpress"))
            {
                if (key != null)
                {
                    this.UseDbNameInsteadOfAttach =
                        Convert.ToInt32(key.GetValue("UseDbNameInsteadOfAttach"), CultureInfo.InvariantCulture) != 0;
                }   
            }
        }

        public virtual void Initialize()
        {
        }

        public IEnumerable<string> RunScriptsOnOpenDb(bool modeCreate)
        {
            // When creating a database the sequence is empty; otherwise it holds one statement
            // that turns off change-tracking auto cleanup for whatever database the connection is
            // on, with quotename guarding the name.
            if (!modeCreate)
            {
                yield return "declare @sql varchar(1024); set @sql = 'alter database' + quotename(db_name())+ ' set CHANGE_TRACKING ( AUTO_CLEANUP=OFF)'; exec (@sql)";
            }
        }

        /// <summary>
        /// Runs each statement once per distinct target database over a connection with no database
        /// selected. A null entry in databaseNames, or a null array, stands for the database named
        /// in the connection string. Every exception is swallowed at the per-database or outer
        /// level, so the caller never sees a failure.
        /// </summary>
        protected void ExecuteInServerContext(DbName name, IEnumerable<string> formatSql, Func<Exception, string, int, bool> individualExceptionHandler, params string[] databaseNames)
        {
            try
            {
                // A null array becomes one null slot, which the loop below fills with the
                // connection's own database name.
                if (databaseNames == null)
                    databaseNames = new string[1];
                string conn = GetLocalConnectionString(name, null);
                var csb = new SqlConnectionStringBuilder(conn);
                // The name comes from Initial Catalog, or from AttachDBFilename when that is
                // empty; both are blanked so the connection opens at server level.
                string dbname = csb.InitialCatalog ?? "";
                csb.InitialCatalog = "";
                if (string.IsNullOrEmpty(dbname))
                {
                    dbname = csb.AttachDBFilename ?? "";
                    csb.AttachDBFilename = "";
                }
                // Replaces each null slot in turn until IndexOf finds none. For { null, "A", null
                // } with dbname "Main" the array becomes { "Main", "A", "Main" }, and Distinct
                // then keeps "Main" and "A" (case-insensitive).
                while (true)
                {
                    int idx = Array.IndexOf(databaseNames, null);
                    if (idx < 0)
                        break;
                    databaseNames[idx] = dbname;
                }
                foreach (string db in databaseNames.Distinct(StringComparer.CurrentCultureIgnoreCase))
                {
                    try
                    {
                        using (SqlConnection csql = new SqlConnection(csb.ToString()))
                        {
                            csql.Open();
                            using (SqlCommand cmd = csql.CreateCommand())
                            {
                                cmd.Connection = csql;
                                // Counts statements from 0 for each database, so the handler
                                // receives the position of the failing statement within formatSql.
                                int index = -1;
                                var pdb = cmd.CreateParameter();
                                pdb.ParameterName = "@dbname";
                                pdb.Value = db;
                                cmd.Parameters.Add(pdb);
                                foreach (string sql in formatSql)
                                {
                                    try
                                    {
                                        index++;
                                        // The same @dbname parameter stays on the command for
                                        // every statement, while SqlExpressionHelper.Format also
                                        // builds the database name into the text.
                                        cmd.CommandText = SqlExpressionHelper.Format(sql, db);
                                        LogService.LogVerbose(cmd.CommandText);
                                        cmd.ExecuteNonQuery();
                                    }
                                    catch (Exception ex)
                                    {
                                        // No handler means every error is ignored; a handler
                                        // returning true skips the statement, false logs and
                                        // rethrows, which stops the remaining statements for this
                                        // database and is absorbed by the per-database catch so
                                        // the next database still runs.
                                        bool ignoreerror = individualExceptionHandler == null || individualExceptionHandler(ex, sql, index);
                                        if (!ignoreerror)
                                        {
                                            LogService.Log(ex, "Unable to execute: {0}", cmd.CommandText);
                                            throw;
                                        }
                                    }
                                }
                            }
                            csql.Close();
                        }
                    }
                    catch
                    {
                    }
                }
            }
            catch
            {
            }
        }

        #region IDbFactory
        public DbFactoryType DbFactoryType
        {
            get { return DbFactoryType.File; }
        }

        public DbConnection CreateConnection(string connectionString)
        {
            return new SqlConnection(connectionString);
        }

        #region Views
        public bool SupportsViews
        {
            get { return true; }
        }

        public string CreateViewSql(string parentTable, string viewName, string extensionType, string primaryKeyFieldName, string addFields, string extraJoin, string extraWhere)
        {
            // For parentTable "Item", extensionType "Ext", primaryKeyFieldName "Id" the join reads
            // Left join [Item_Ext] On [Item].[Id]=[Item_Ext].[Ext_Id]; extraJoin is appended as-is
            // before the optional WHERE.
            string sql = string.Format(@"Create view [{0}] as Select [{1}].* {2} From [{1}] Left join [{1}_{3}]  On [{1}].[{4}]=[{1}_{3}].[{3}_{4}] " + extraJoin, viewName, parentTable, addFields, extensionType, primaryKeyFieldName);
            if (!string.IsNullOrEmpty(extraWhere))
            {
                sql += " WHERE " + extraWhere;
            }
            return sql;
        }

        /// <summary>
        /// Returns a batch rather than executing anything: it recreates the view only when the
        /// stored definition differs from sqlDefinition or when the base table has a column the
        /// view lacks, otherwise leaves it in place; a missing view is simply created.
        /// </summary>
        public string ExecuteCreateView(string viewName, string sqlDefinition)
        {
            // The base table is the text before "View": "OrderView" gives "Order". A name starting
            // with "View" (index 0) or lacking it uses the whole view name.
            int i = viewName.IndexOf("View");
            string basename=i>0?viewName.Substring(0, i): viewName;

            // Single quotes are doubled because the definition is embedded inside a T-SQL string
            // literal and run through exec.
            return string.Format(@"declare @d nvarchar(max); declare @s nvarchar(max); set @s='{1}'; declare @id bigint;
 set @id=OBJECT_ID('{0}');  select @d=OBJECT_DEFINITION(@id); if not @id is null and (@s<>@d or exists(select * from sys.columns where object_id= object_id('{2}') and not name in (select name from sys.columns where object_id = object_id('{0}'))))  begin set @id=null; Drop view [{0}];  end 
 if @id is null exec(@s)", viewName, sqlDefinition.Replace("'", "''"),basename);
        }
        #endregion

        public void LogSchemaException(Exception ex)
        {
            // SqlExceptions numbered 2714 or 3701 are dropped without logging; every other
            // exception, SQL or not, goes to the log.
            if (ex is SqlException e)
            {
                int errCode = e.Number;
                if (errCode == 2714 || errCode == 3701)// FK , "Cannot drop the xxxx because it does not exist or you do not have permission
                    return;
            }
            LogService.Log(ex);
        }
 
        public void SetTimeout(DbCommand cmd, TimeSpan timeSpan)
        {
            if(cmd == null)
                throw new ArgumentNullException("cmd");
            // The cast truncates fractions: 1.9 seconds becomes 1, and anything under one second
            // becomes 0.
            cmd.CommandTimeout= (int)timeSpan.TotalSeconds;
        }

        public virtual DbEngineInfo DbEngineInfo { get{
            return new DbEngineInfo{Name = Name};
        }}

        /// <summary>
        /// Returns a new connection on connectionString, opened only when the source connection is
        /// open; an open failure is logged and the unopened connection is still returned.
        /// </summary>
        public DbConnection CloneConnection(DbConnection conn, string connectionString, bool preferReuse)
        {
            if(conn==null)
                throw new ArgumentNullException("conn");
            SqlConnection csql= new SqlConnection(connectionString);
            if (conn.State == ConnectionState.Open)
            {
                try
                {
                    GCF.Initialize(csql, c=>
                                             {
                                                 OpenConnectionInternal(c);
                                             });
                }
                catch (Exception ex)
                {
                    LogService.Log(ex, csql.ConnectionString);
                }
            }
            return csql;
        }

        /// <summary>
        /// Builds the database in two phases: a server-level connection drops any existing database
        /// (when allowed) and runs the replication provider's create and init scripts, then a
        /// connection to the new database runs the caller's scripts.
        /// </summary>
        public void CreateDb(DbName name, IUserPassword password, bool allowDrop, IEnumerable<string> script)
        {
            if (string.IsNullOrEmpty(name.DbInfo))
                throw new ArgumentNullException("name");
            if(password==null)
                throw new ArgumentNullException("password");

            var conn=GetLocalConnectionString(name,password);
            string connMaster=string.Empty;
            string dbname = string.Empty;
            string att;
            // Both branches derive the name the same way; with SqlLocalDBHelper.Exists() reporting
            // true the server connection targets master, otherwise Initial Catalog is left empty.
            // An attach file "C:\data\Sales.mdf" with no Initial Catalog yields the name "Sales".
            if (SqlLocalDBHelper.Exists())
            {
                var csb = new SqlConnectionStringBuilder(conn);
                dbname = csb.InitialCatalog;
                csb.InitialCatalog = "master";
                att= csb.AttachDBFilename;
                csb.AttachDBFilename = "";
                if (string.IsNullOrEmpty(dbname) && !string.IsNullOrEmpty(att))
                {
                     dbname = Path.GetFileNameWithoutExtension(att);
                }
                connMaster = csb.ToString();
            }
            else
            {
                var csb = new SqlConnectionStringBuilder(conn);
                dbname = csb.InitialCatalog;
                csb.InitialCatalog = "";
                att = csb.AttachDBFilename;
                csb.AttachDBFilename = "";
                if (string.IsNullOrEmpty(dbname) && !string.IsNullOrEmpty(att))
                {
                    dbname = Path.GetFileNameWithoutExtension(att);
                }
                connMaster = csb.ToString();
            }
            if (allowDrop)
                DetachDb(name);

            Synchronization.IReplicationSqlProvider replprovider;
            using (SqlConnection csql = new SqlConnection(connMaster))
            {
                OpenConnection(csql);
                GCF.GetService(out replprovider);

                using(var cmd = csql.CreateCommand())
                {
                    var pdb = cmd.CreateParameter();
                    pdb.ParameterName = "@dbname";
                    pdb.Value = dbname;
                    cmd.Parameters.Add(pdb);

                    cmd.Connection = csql;
                    if (allowDrop)
                    {
                        try
                        {
                            // Any "]" in the name is doubled so it stays inside the brackets:
                            // "a]b" becomes [a]]b]. The existence check uses the @dbname
                            // parameter; a failed drop is only logged.
                            cmd.CommandText = @"if exists(select * from sys.databases where name=@dbname) drop database [%%]".Replace("%%", (dbname ?? "").Replace("]", "]]"));
                            OpenConnection(cmd.Connection);
                            LogService.LogVerbose(cmd.CommandText);
                            cmd.ExecuteNonQuery();
                        }
                        catch (Exception ex)
                        {
                            LogService.Log(ex, "");
                        }
                    }
                    // Union concatenates the create scripts and the replication-init scripts while
                    // removing duplicate statements, keeping the create scripts first.
                    foreach (var script1 in replprovider.GetDbCreateSql(dbname, name.DbInfo).Union(replprovider.GetDbReplicationInitSql(dbname)))
                    {
                        cmd.CommandText = script1;
                        OpenConnection(cmd.Connection);
                        LogService.LogVerbose(script1);
                        cmd.ExecuteNonQuery();
                    }
                }
            }

            using (SqlConnection csql = new SqlConnection(conn))
            {
                OpenConnection(csql);

                LogService.LogInformation("Created db: {0}", conn);
                using(SqlCommand cmd=csql.CreateCommand())
                {
                    cmd.Connection = csql;
                    try
                    {
                        // Batch size 0 means the tracker never starts its own transaction, so each
                        // script runs under whatever transaction the command carries.
                        ExecuteCreateScripts(cmd, script, replprovider,0);
                    }
                    catch 
                    {
                        if (cmd.Transaction != null)
                            cmd.Transaction.Rollback();
                        throw;
                    }
                }
            }
        }

        /// <summary>
        /// Deferred iterator: the converted script is yielded first, and the replication service is
        /// looked up only when the caller enumerates past it and the script starts with a CREATE
        /// TABLE.
        /// </summary>
        public IEnumerable<string> ExecuteDDL(string script)
        {
            if (!string.IsNullOrEmpty(script))
            {
                // Every literal "[ntext]" is rewritten to "[nvarchar](max)", the same conversion
                // ExecuteCreateScripts applies.
                string s = script.Replace("[ntext]", "[nvarchar](max)");
                yield return s;
                string tableName = DetectCreateTable(script);
                if (!string.IsNullOrEmpty(tableName))
                {
                    Synchronization.IReplicationSqlProvider replprovider;
                    GCF.GetService(out replprovider);
                    foreach (var sqlrepl in replprovider.GetTableReplicationInitSql(tableName))
                        yield return sqlrepl; 
                }
            }
        }

        private static string DetectCreateTable(string sqlScript)
        {
            if (!string.IsNullOrEmpty(sqlScript))
            {
                Match m = regexCreateTableMatch.Match(sqlScript);
                if (m.Success)
                {
                    return m.Groups["n"].Value;
                }
            }
            return null;
        }

        /// <summary>
        /// Wraps one command and groups the statements run through it into transactions of
        /// batchSize statements; a batch size of 0 or less disables grouping.
        /// </summary>
        private sealed class ConnectionTracker
        {
            private int statementCount;
            private readonly int _batchSize;

            private readonly DbCommand cmd;

            public ConnectionTracker(DbCommand command, int batchSize)
            {
                this._batchSize = batchSize;
                cmd = command;
            }

            /// <summary>
            /// Call before each statement. With batchSize 3 the first call begins a transaction and
            /// resets the count to 0; calls two and three raise it to 1 and 2; the fourth reaches
            /// 3, commits the first three statements and begins a new transaction.
            /// </summary>
            public void EnsureOpen()
            {
                OpenConnectionInternal(cmd.Connection);
                ++statementCount;
                if (cmd.Transaction != null)
                {
                    // With grouping off the existing transaction is committed only when it is
                    // bound to a different connection than the command now uses.
                    Commit(_batchSize > 0 && statementCount >= _batchSize);
                }

                if (cmd.Transaction == null && _batchSize > 0)
                {
                    // Starts the next group at READ UNCOMMITTED, matching the isolation level
                    // OpenConnectionInternal sets on newly opened sessions.
                    cmd.Transaction = cmd.Connection.BeginTransaction(IsolationLevel.ReadUncommitted);
                    statementCount = 0;
                }
            }

            public void Commit()
            {
                if (cmd.Transaction != null)
                    Commit(true);
            }

            private void Commit(bool force)
            {
                // A commit clears the command's transaction and the counter so EnsureOpen begins a
                // fresh group on its next call.
                if (force || !ReferenceEquals(cmd.Transaction.Connection, cmd.Connection))
                {
                    cmd.Transaction.Commit();
                    cmd.Transaction = null;
                    statementCount = 0;
                }
            }
        }

        /// <summary>
        /// Runs create scripts one by one, records tables they create, then runs replication setup
        /// for each such table. Failing non-DDL statements ask the user to abort, retry or
        /// continue; failing ALTER/DROP/CREATE statements are only logged verbosely.
        /// </summary>
        private static void ExecuteCreateScripts(DbCommand cmd, IEnumerable<string> script, Synchronization.IReplicationSqlProvider replProvider, int batchSize)
        {
            // Version and Dbuid are preloaded with false, so they are never added as created
            // tables and never get replication setup.
            Dictionary<string, bool> tablecreated = new Dictionary<string, bool>(StringComparer.OrdinalIgnoreCase);
            tablecreated.Add("Version", false);
            tablecreated.Add("Dbuid", false);

            var lpi=GCF.ServiceMap.GetContextParameter<ILongProcessIndicator>();//progess indicator
            // The script is materialized only when a progress indicator exists, because the
            // percentage needs the total count.
            String[] ascript = lpi == null ? null : script.ToArray();
            int i = 0;

            ConnectionTracker connections = new ConnectionTracker(cmd, batchSize);
            // The closing commit happens only when the command arrived without a transaction;
            // otherwise the final commit is left to the caller.
            bool commitBatch = cmd.Transaction == null;

            foreach (var s in ascript ?? script)
            {
                // Counted before the skips, so progress reflects the position in the script,
                // including blank and comment-only entries.
                i++;
                cmd.CommandText = s.Trim().Replace("[ntext]", "[nvarchar](max)");
                if (string.IsNullOrEmpty(cmd.CommandText))
                    continue;
                if (cmd.CommandText.StartsWith("/*", StringComparison.Ordinal) && cmd.CommandText.EndsWith("*/", StringComparison.Ordinal))
                {
                    // if it is comment here, then skip, it will not work
                    continue;
                }
                while (true)
                {
                    LogService.LogVerbose(cmd.CommandText);
                    bool isDdlStatement = cmd.CommandText.StartsWith("ALTER", StringComparison.OrdinalIgnoreCase) ||
                                      cmd.CommandText.StartsWith("DROP", StringComparison.OrdinalIgnoreCase) ||
                                      cmd.CommandText.StartsWith("CREATE", StringComparison.OrdinalIgnoreCase);
                    try
                    {
                        connections.EnsureOpen();
                        if(lpi!=null)
                            lpi.SetPercent(i, ascript.Length, @"Running db scripts...");
                        cmd.ExecuteNonQuery();
                        LogService.LogVerbose("ok");
                        string t = DetectCreateTable(cmd.CommandText);
                        // The "dbo" check discards the schema name DetectCreateTable returns for
                        // "[dbo].[Name]" forms; a table already listed is not added again.
                        if (!string.IsNullOrEmpty(t) && !tablecreated.ContainsKey(t) && t != "dbo")
                            tablecreated.Add(t, true);
                        break;
                    }
                    catch (Exception ex)
                    {
                        bool ignoreerror = false;
                        if (ex is SqlException sqlex)
                        {
                            var errCode = sqlex.Number;
                            // Error 2705 counts as success, so scripts that add an already
                            // existing column can be rerun.
                            if (errCode == 2705) // duplicate column
                            {
                                ignoreerror = true;
                            }
                        }
                        if (!ignoreerror)
                        {
                            if (!isDdlStatement)
                            {
                                LogService.Log(@"FAILED: " + cmd.CommandText);
                                switch (LogService.ShowExArc(ex, "", AbortRetryContinue.Continue, true))
                                {
                                    case AbortRetryContinue.Continue:
                                        break;
                                    case AbortRetryContinue.Retry:
                                        // Retry repeats the same statement, because continue here
                                        // restarts the inner while loop rather than moving to the
                                        // next script.
                                        continue;
                                    case AbortRetryContinue.Abort:
                                    default:
                                        throw;
                                }
                            }
                            else
                            {
                                LogService.LogVerbose(ex.Message);
                            }

                        }
                        // Reached on an ignored error, a logged DDL failure or Continue; moves on
                        // to the next script.
                        break;
                    }
                }
            }
            {
                int j = 0;
                foreach (KeyValuePair<string, bool> kv in tablecreated)
                {
                    if (kv.Value)
                    {
                        j++;
                        if (lpi != null)
                            lpi.SetPercent(j, tablecreated.Count, @"Preparing db tables...");
                        // Replication setup failures per table are logged verbosely and do not
                        // stop the remaining statements or tables.
                        foreach (string s in replProvider.GetTableReplicationInitSql(kv.Key))
                        {
                            try
                            {
                                cmd.CommandText = s;
                                connections.EnsureOpen();
                                cmd.ExecuteNonQuery();
                            }
                            catch (Exception ex)
                            {
                                LogService.LogVerbose(ex.ToString());
                            }
                        }
                    }
                }

                if (commitBatch)
                    connections.Commit();
            }
        }

        public void SetNText(DbParameter parameter)
        {
            if (parameter == null)
                throw new ArgumentNullException("parameter");
            ((SqlParameter) parameter).SqlDbType = SqlDbType.NText;
        }

        public void SetNText(DbParameter parameter, string value)
        {
            if (parameter == null)
                throw new ArgumentNullException("parameter");
            // A null string is stored as DBNull.Value; a value of exactly 4000 characters still
            // keeps the parameter's existing type.
            if (value == null)
                parameter.Value = DBNull.Value;
            else
            {
                // Strings longer than 4000 characters are sent as NText.
                // Shorter values keep whatever type the parameter already has.
                if (value.Length > 4000) // SQL Server bug sometimes when set long string, it is assumed to be TEXT
                    SetNText(parameter);
                parameter.Value = value;
            }

        }

        public string LargeTextDataTypeName
        {
            get { return "[nvarchar](max)"; }
        }


        public bool IsDataException(Exception ex)
        {
            if (ex == null)
                throw new ArgumentNullException("ex");
            // Also true when the SqlException is the innermost exception under wrapping
            // exceptions.
            return ex is SqlException || ex.GetBaseException() is SqlException;
        }

        private static IEnumerable<object> GetSqlExceptionDetails(Exception ex)
        {
            if (ex is SqlException sqlEx)
            {
                for (int idx = 0; idx < sqlEx.Errors.Count; idx++)
                {
                    yield return sqlEx.Errors[idx];
                }
            }
        }

        /// <summary>
        /// Maps timeout (-2) and reference-blocked delete (547) errors to user-facing text;
        /// anything else yields the default value, leaving the caller to fall back.
        /// </summary>
        public ExceptionInfo GetExceptionMessageAndAction(Exception ex)
        {
            if (ex is SqlException sqlEx)
            {
                switch (sqlEx.Number)
                {
                    case -2:
                        return new ExceptionInfo
                                   {
                                       UserFriendlyError =
                                           "Query timed out. Please repeat query, or use smaller data set (decrease time interval or contextual selection, if appropriate)",
                                       TechnicalError = ex.Message
                                   };
                    case 547:
                        return new ExceptionInfo
                                   {
                                       UserFriendlyError =
                                           "Record cannot be deleted because some child objects and/or references to it still exist.",
                                       TechnicalError = ex.Message
                                   };
                }
            }
            return default(ExceptionInfo);
        }

        #endregion

        #region Connections

        /// <summary>
        /// Loaded in the constructor from the per-user registry value; true only when that value is
        /// a nonzero integer.
        /// </summary>
        protected bool UseDbNameInsteadOfAttach { get; set; }

        public abstract void StartEngine();
        public abstract void StopEngine();

        public virtual void ResetEngine()
        {
        }
        public abstract string Name { get; }

        public abstract bool DetachDb(DbName name);

        public abstract bool AttachDb(DbName name);

        /// <summary>
        /// allowWrite is not passed on; the result is the same as the two-argument overload.
        /// </summary>
        public string GetLocalConnectionString(DbName db, IUserPassword password, bool allowWrite)
        {
            return GetLocalConnectionString(db, password);
        }

        public abstract string GetLocalConnectionString(DbName db, IUserPassword password);

        public void MakeBackupOnSync(DbName dbName, string copyDbFolder)
        {
            // do nothing
        }
        #endregion

        public Exception GetWellKnownExceptionMessage(Exception ex)
        {
            return null;
        }

        public DbProviderFactory DbProviderFactory
        {
            get { return System.Data.SqlClient.SqlClientFactory.Instance; }
        }
        public void Compact(string connectionString)
        {
            //do nothing
        }

        public bool IsExceptionInsert(Exception ex)
        {
            var exception = ex as SqlException;
            // True only for a SqlException numbered 2627 or 2601; any other exception, including
            // wrapped ones, gives false.
            return exception != null && (exception.Number == 2627 || exception.Number == 2601);
        }

        public bool MultithreadSafe
        {
            get { return true; }
        }

        public bool SupportsTableDirect
        {
            get { return false; }
        }

        public void OpenConnection(DbConnection conn)
        {
            OpenConnectionInternal(conn);
        }

        /// <summary>
        /// Shared by all instances so the verbose log records a connection string only when it
        /// differs from the previous one opened.
        /// </summary>
        private static string lastConnectionStringLogged;
        /// <summary>
        /// Does nothing to an already open connection. Otherwise it removes empty
        /// AttachDbFilename/Initial Catalog entries, opens with up to three attempts, and sets READ
        /// UNCOMMITTED for the session; any final failure is logged and rethrown as
        /// SqlConnectionException.
        /// </summary>
        private static void OpenConnectionInternal(DbConnection conn)
        {
            try
            {
                if (conn.State != ConnectionState.Open)
                {
                    // Only the exact substrings "AttachDbFilename=;" and "Initial Catalog=;" are
                    // removed.
                    if (conn.ConnectionString.Contains("AttachDbFilename=;") || conn.ConnectionString.Contains("Initial Catalog=;"))
                        conn.ConnectionString = conn.ConnectionString.Replace("AttachDbFilename=;", "").Replace("Initial Catalog=;", "");

                    for (int i = 0; ; i++)
                    {
                        try
                        {
                            if (conn.State != ConnectionState.Open)
                            {
                                if (lastConnectionStringLogged != conn.ConnectionString)
                                {
                                    lastConnectionStringLogged = conn.ConnectionString;
                                    LogService.LogVerbose("Opening different connection {0}", lastConnectionStringLogged);
                                }
                                conn.Open();
                            }
                            using (var cmdset = conn.CreateCommand())
                            {
                                cmdset.Connection = conn;
                                cmdset.CommandText = @"SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED;";
                                cmdset.ExecuteNonQuery();
                            }
                            break;
                        } 
                        catch (SqlException sqlEx)
                        {
                            // An empty connection string cannot succeed on retry, so the error
                            // goes straight to the outer wrapper.
                            if (string.IsNullOrEmpty(conn.ConnectionString))
                                throw;
                            // Attempts 0 and 1 may retry after a pause (5 s for 233 or 4060, 1 s
                            // for -1 or -2); a third failure, or any other error number, is
                            // rethrown.
                            switch (i)
                            {
                                case 0:// perhaps database needs some time to recover
                                case 1:
                                    if (sqlEx.Number == 233 ||
                                        sqlEx.Errors.Count > 0 && sqlEx.Errors[0].Number == 233)
                                    {
                                        Thread.Sleep(5000);
                                        break;
                                    }
                                    if (sqlEx.Number == 4060 || sqlEx.Errors.Count > 0 && sqlEx.Errors[0].Number == 233)
                                    {
                                        Thread.Sleep(5000);
                                        break;
                                    }
                                    if (sqlEx.Number == -1 || sqlEx.Number == -2)
                                    {
                                        Thread.Sleep(1000);
                                        break;
                                    }
                                    throw;
                                default:
                                    throw;
                            }
                        } 
                    }
                }
            }
            catch(Exception ex)
            {
                LogService.Log(ex, conn.ConnectionString);
                throw new SqlConnectionException(ex.Message, ex){ConnectionString = conn.ConnectionString};
            }
        }

        public abstract IDbLoaderFactory GetFactory(DbName name);
        public abstract IDbLoaderFactory GetFactory(string rootInfoFolder);

        public bool ProcessLogOnException(Exception ex, string connectionString)
        {
            return false;
        }

        /// <summary>
        /// Compares the index found by name with the requested uniqueness: absent means create, a
        /// uniqueness mismatch means drop then create, a match means nothing is run.
        /// </summary>
        public void ExecuteUpdateIndex(DbConnection conn, IndexInfo indexInfo)
        {
            using (SqlHelper sqlHelper = new SqlHelper(conn))
            {
                var cmdn = sqlHelper.Command;
                var pidx = cmdn.CreateParameter();
                pidx.ParameterName = "@idx";
                pidx.Value = indexInfo.IndexName;
                cmdn.Parameters.Add(pidx);
                cmdn.CommandText = "Select top 1 is_unique from sys.indexes where name=@idx";
                var r = sqlHelper.ExecuteBool();
                // ExecuteBool yields no value when no row matches, which is read as "no index with
                // this name".
                bool noIdx = !r.HasValue;
                bool differentIdx = r.HasValue && r.Value != indexInfo.IsUnique;

                if (noIdx || differentIdx)
                {
                    if (!noIdx)
                    {
                        sqlHelper.SetSqlDropIndex(indexInfo);// different index, drop and create
                        cmdn.ExecuteScalar();
                    }
                    try
                    {
                        sqlHelper.SetSqlExecuteCreateIndex(indexInfo);
                        cmdn.ExecuteNonQuery();
                    }
                    catch (SqlException ex)
                    {
                        // If a unique index fails with 1505, the caller's IndexInfo is switched to
                        // non-unique and the index is created without uniqueness; the change stays
                        // visible to the caller.
                        if (indexInfo.IsUnique && ex.Number == 1505)
                        {
                            indexInfo.IsUnique = false;
                            sqlHelper.SetSqlExecuteCreateIndex(indexInfo);
                            cmdn.ExecuteNonQuery();
                            LogService.Log(ex, "Non-unique index created instead");
                        }
                        else
                            throw;
                    }
                }
            }
        }

        public void UpdateDbCommand(DbCommand command)
        {
        }

        #region Execution context support, enabling prefer more locking over less locking for undo/redo support

        /// <summary>
        /// Zeroes the counter and replaces the key, so handles created before the close no longer
        /// decrement.
        /// </summary>
        public void OnCloseDb()
        {
            countOfLocks = 0;
            countOfLockKey = new object();
        }

        /// <summary>
        /// Each handle decrements only if the key is unchanged since it was created. With two
        /// handles open, OnCloseDb sets the count to 0, and disposing both afterwards leaves it at
        /// 0 instead of -2.
        /// </summary>
        public IDisposable CreatePreferredLock()
        {
            Interlocked.Increment(ref countOfLocks);
            object currentKey = countOfLockKey;
            return ControlFlow.AsDisposable(()=>
            {
                if (countOfLockKey==currentKey)
                    Interlocked.Decrement(ref countOfLocks);
            });
        }

        public bool HasActivePreferredLock
        {
            get
            {
                // True while at least one handle from the current key generation is undisposed.
                return Thread.VolatileRead(ref countOfLocks) > 0;
            }
        }
        private int countOfLocks;
        #endregion

    }

    public abstract class MsSqlAttachedDbFactory : MsSqlBaseDbFactory
    {
        protected MsSqlAttachedDbFactory()
        {
        }

        public override IDbLoaderFactory GetFactory(DbName name)
        {
            // The loader root is the folder holding the database file: a DbInfo of "C:\db\x.mdf"
            // gives "C:\db".
            return GetFactory(Path.GetDirectoryName(name.DbInfo));
        }

        public override IDbLoaderFactory GetFactory(string rootInfoFolder)
        {
            return new DbLoaderFactorySqlAttached(rootInfoFolder);
        }
    }
}
