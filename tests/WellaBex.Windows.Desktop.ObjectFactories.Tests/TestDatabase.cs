using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using WellaBex.DataLayer;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace WellaBex.Windows.Desktop.ObjectFactories.Tests
{
    /// <summary>
    /// One statement as the data layer sent it.
    /// </summary>
    internal sealed class SentCommand
    {
        public string Sql;
        public Dictionary<string, object> Parameters;

        public object this[string name]
        {
            get
            {
                object value;
                return Parameters.TryGetValue(name, out value) ? value : null;
            }
        }
    }

    /// <summary>
    /// The database under the business layer: every statement is recorded in Sent; Answer gives
    /// the rows a reader returns (an empty table when it gives null) and Execute sees each
    /// statement that writes. The tests set both to play the few tables they need.
    /// </summary>
    internal static class TestDatabase
    {
        public static readonly List<SentCommand> Sent = new List<SentCommand>();
        public static Func<SentCommand, DataTable> Answer;
        public static Action<SentCommand> Execute;
        private static bool initialized;

        public static void Reset()
        {
            lock (Sent)
            {
                if (!initialized)
                {
                    GCF.ServiceMap.RegisterService<IDbFactory>(new FakeDbFactory(), true);
                    GCF.ServiceMap.RegisterService<IDbUploadPacketService>(new NoUploadService(), true);
                    DatabaseHelper.DbInfoProvider = new FakeConnectionInfo();
                    initialized = true;
                }
                Sent.Clear();
                Answer = null;
                Execute = null;
            }
        }

        internal static SentCommand Record(DbCommand command)
        {
            var parameters = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
            foreach (DbParameter p in command.Parameters)
                parameters[p.ParameterName] = p.Value;
            var sent = new SentCommand { Sql = command.CommandText, Parameters = parameters };
            lock (Sent)
                Sent.Add(sent);
            return sent;
        }

        /// <summary>
        /// A table with the given columns (all of the given values' types) and rows.
        /// </summary>
        public static DataTable Table(string[] columns, params object[][] rows)
        {
            var table = new DataTable();
            for (int i = 0; i < columns.Length; i++)
            {
                Type type = typeof(string);
                foreach (var row in rows)
                    if (row[i] != null && row[i] != DBNull.Value)
                        type = row[i].GetType();
                table.Columns.Add(columns[i], type);
            }
            foreach (var row in rows)
                table.Rows.Add(row);
            return table;
        }
    }

    internal sealed class RecordingCommand : DbCommand
    {
        private readonly SqlParameterCollection parameterList = new SqlCommand().Parameters;

        public override string CommandText { get; set; }
        public override int CommandTimeout { get; set; }
        public override CommandType CommandType { get; set; }
        public override UpdateRowSource UpdatedRowSource { get; set; }
        protected override DbConnection DbConnection { get; set; }
        protected override DbTransaction DbTransaction { get; set; }
        public override bool DesignTimeVisible { get; set; }

        protected override DbParameterCollection DbParameterCollection
        {
            get { return parameterList; }
        }

        public override void Cancel()
        {
        }

        public override void Prepare()
        {
        }

        protected override DbParameter CreateDbParameter()
        {
            return new SqlParameter();
        }

        public override int ExecuteNonQuery()
        {
            var sent = TestDatabase.Record(this);
            if (TestDatabase.Execute != null)
                TestDatabase.Execute(sent);
            return 1;
        }

        public override object ExecuteScalar()
        {
            var table = Read();
            return table.Rows.Count > 0 && table.Columns.Count > 0 ? table.Rows[0][0] : null;
        }

        protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior)
        {
            return Read().CreateDataReader();
        }

        private DataTable Read()
        {
            var sent = TestDatabase.Record(this);
            DataTable table = TestDatabase.Answer == null ? null : TestDatabase.Answer(sent);
            return table ?? new DataTable();
        }
    }

    internal sealed class RecordingProviderFactory : DbProviderFactory
    {
        public override DbCommand CreateCommand()
        {
            return new RecordingCommand();
        }

        public override DbParameter CreateParameter()
        {
            return new SqlParameter();
        }

        public override DbConnection CreateConnection()
        {
            return new SqlConnection();
        }
    }

    internal sealed class FakeConnectionInfo : IDbConnectionInfoProvider
    {
        public static readonly Guid User = new Guid("11111111-2222-3333-4444-555555555555");

        public Guid UserId
        {
            get { return User; }
        }

        public string GetLocalConnectionString(bool allowWrite)
        {
            return "Data Source=test";
        }
    }

    /// <summary>
    /// The engine as the data layer sees it: connections that never open and commands that
    /// record. HasActivePreferredLock is set, which the business layer counts as "connected".
    /// </summary>
    internal sealed class FakeDbFactory : IDbFactory
    {
        private readonly RecordingProviderFactory providerFactory = new RecordingProviderFactory();

        public DbProviderFactory DbProviderFactory
        {
            get { return providerFactory; }
        }

        public DbConnection CreateConnection(string connectionString)
        {
            return new SqlConnection(connectionString);
        }

        public DbConnection CloneConnection(DbConnection conn, string connectionString, bool preferReuse)
        {
            return new SqlConnection(connectionString);
        }

        public void OpenConnection(DbConnection conn)
        {
        }

        public IDisposable CreatePreferredLock()
        {
            return null;
        }

        public bool HasActivePreferredLock
        {
            get { return true; }
        }

        public void SetNText(DbParameter parameter)
        {
        }

        public void SetNText(DbParameter parameter, string value)
        {
            parameter.Value = value;
        }

        public void SetTimeout(DbCommand cmd, TimeSpan timeSpan)
        {
            cmd.CommandTimeout = (int)timeSpan.TotalSeconds;
        }

        public void UpdateDbCommand(DbCommand command)
        {
        }

        public bool IsExceptionInsert(Exception ex)
        {
            return false;
        }

        public Exception GetWellKnownExceptionMessage(Exception ex)
        {
            return null;
        }

        public DbFactoryType DbFactoryType
        {
            get { return DbFactoryType.SqlServer; }
        }

        public string LargeTextDataTypeName
        {
            get { return "[nvarchar](max)"; }
        }

        public bool SupportsViews
        {
            get { return true; }
        }

        public bool SupportsTableDirect
        {
            get { return false; }
        }

        public DbEngineInfo DbEngineInfo
        {
            get { return new DbEngineInfo { Name = "test" }; }
        }

        public string ExecuteCreateView(string viewName, string sqlDefinition)
        {
            return sqlDefinition;
        }

        public string GetLocalConnectionString(DbName db, IUserPassword password)
        {
            return "Data Source=" + db.Name;
        }

        public string GetLocalConnectionString(DbName db, IUserPassword password, bool allowWrite)
        {
            return "Data Source=" + db.Name;
        }

        #region Not used by these tests
        public void ResetEngine() { throw new NotSupportedException(); }
        public void Compact(string connectionString) { throw new NotSupportedException(); }
        public void StartEngine() { throw new NotSupportedException(); }
        public void StopEngine() { throw new NotSupportedException(); }
        public void Initialize() { throw new NotSupportedException(); }
        public IEnumerable<string> RunScriptsOnOpenDb(bool modeCreate) { throw new NotSupportedException(); }
        public void OnCloseDb() { throw new NotSupportedException(); }
        public bool ProcessLogOnException(Exception ex, string connectionString) { throw new NotSupportedException(); }
        public IDbLoaderFactory GetFactory(string rootInfoFolder) { return new FakeDbLoaderFactory(); }
        public IDbLoaderFactory GetFactory(DbName name) { return new FakeDbLoaderFactory(); }
        public void MakeBackupOnSync(DbName dbName, string copyDbFolder) { throw new NotSupportedException(); }
        public void LogSchemaException(Exception ex) { throw new NotSupportedException(); }
        public void CreateDb(DbName name, IUserPassword password, bool allowDrop, IEnumerable<string> script) { throw new NotSupportedException(); }
        public bool DetachDb(DbName name) { throw new NotSupportedException(); }
        public bool AttachDb(DbName name) { throw new NotSupportedException(); }
        public string CreateViewSql(string parentTable, string viewName, string extensionType, string primaryKeyFieldName, string addFields, string extraJoin, string extraWhere) { throw new NotSupportedException(); }
        public void ExecuteUpdateIndex(DbConnection conn, IndexInfo indexInfo) { throw new NotSupportedException(); }
        public IEnumerable<string> ExecuteDDL(string script) { throw new NotSupportedException(); }
        #endregion
    }

    /// <summary>
    /// Every database name exists and resolves to itself.
    /// </summary>
    internal sealed class FakeDbLoaderFactory : IDbLoaderFactory
    {
        public bool AllowDelete { get { return false; } }
        public bool CanCreateNewDatabase { get { return false; } }
        public bool SupportsBackup { get { return false; } }
        public DbName Resolve(DbName source, string localDbPath) { return source; }
        public IEnumerable<DbName> GetDbNames() { return new DbName[0]; }
        public bool Exists(DbName name) { return true; }
        public bool RemoveBackup(DbName name) { return false; }
        public bool MoveToBackup(DbName name) { return false; }
        public bool HasBackup(DbName name) { return false; }
        public bool RestoreFromBackup(DbName name) { return false; }
        public void Delete(DbName dbName) { throw new NotSupportedException(); }
        public bool IsSame(DbName value, DbName other) { return string.Equals(value.Name, other.Name, StringComparison.OrdinalIgnoreCase); }
        public bool CopyManifest(string xmlPath, string password, string targetDbName, string targetPassword) { throw new NotSupportedException(); }
        public string GetDbPath(DbName source) { return ""; }
    }

    /// <summary>
    /// No upload packets are collected.
    /// </summary>
    internal sealed class NoUploadService : IDbUploadPacketService
    {
        public bool Enabled { get { return false; } }
        public void RegisterOperation(string tableName, Guid id, DataOperation operation, object sourceValue, object fieldContainer) { }
        public void RegisterOperation(string tableName, int id, DataOperation operation, object sourceValue) { }
        public int LoadData(string restrictTableName, Func<string, DataOperation, DataTable> tableFactory) { throw new NotSupportedException(); }
        public void LoadDataCommitted() { throw new NotSupportedException(); }
        public bool HasUncommittedChanges() { throw new NotSupportedException(); }
    }
}
