/*
 * Contract for a pluggable database engine backend. It also inherits exception handling and engine
 * info. Callers get the provider factory, control the engine's lifetime, open and clone
 * connections, build local connection strings, and create, attach, detach, compact and back up
 * databases. It also covers schema work: running DDL scripts, updating indexes and creating views.
 * Capability flags report what the engine supports.
 */
using System;
using System.Collections.Generic;
using System.Data.Common; 

namespace WellaBex.DataLayer
{
    public interface IDbFactory : IDbExceptionHandler, IDbEngineInfo
    {
        DbProviderFactory DbProviderFactory { get; }
        void ResetEngine();
        void Compact(string connectionString);
        void StartEngine();
        void StopEngine();
        void Initialize();
        IEnumerable<string> RunScriptsOnOpenDb(bool modeCreate);
        DbConnection CreateConnection(string connectionString);
        /// <summary>
        /// The lock is returned as an IDisposable, so a caller ends it by disposing the object,
        /// typically in a using block. HasActivePreferredLock reports whether such a lock is
        /// currently held.
        /// </summary>
        IDisposable CreatePreferredLock();
        bool HasActivePreferredLock { get; }
        void OnCloseDb();
        /// <summary>
        /// Capability flag that callers can check before relying on table-direct access.
        /// </summary>
        bool SupportsTableDirect { get; }
        void OpenConnection(DbConnection conn);
        bool ProcessLogOnException(Exception ex, string connectionString);
        string GetLocalConnectionString(DbName db, IUserPassword password);
        string GetLocalConnectionString(DbName db, IUserPassword password, bool allowWrite);
        IDbLoaderFactory GetFactory(string rootInfoFolder);
        IDbLoaderFactory GetFactory(DbName name);
        void MakeBackupOnSync(DbName dbName, string copyDbFolder);
        void SetNText(DbParameter parameter);
        void SetNText(DbParameter parameter, string value);
        void LogSchemaException(Exception ex);
        void CreateDb(DbName name, IUserPassword password, bool allowDrop, IEnumerable<string> script);
        bool DetachDb(DbName name);
        bool AttachDb(DbName name);
        /// <summary>
        /// preferReuse is only a request, so callers should not assume whether the returned
        /// connection is the same object as conn.
        /// </summary>
        DbConnection CloneConnection(DbConnection conn, string connectionString, bool preferReuse);
        /// <summary>
        /// When false, callers should not depend on CreateViewSql or ExecuteCreateView.
        /// </summary>
        bool SupportsViews { get; }
        /// <summary>SQL type name used for unbounded text columns (e.g. "[nvarchar](max)").</summary>
        string LargeTextDataTypeName { get; }
        /// <summary>
        /// Builds view text from a parent table, key field and extra join and where fragments. Its
        /// string result is the kind of definition ExecuteCreateView accepts.
        /// </summary>
        string CreateViewSql(string parentTable, string viewName, string extensionType, string primaryKeyFieldName, string addFields, string extraJoin, string extraWhere);
        string ExecuteCreateView(string viewName, string sqlDefinition);
        /// <summary>
        /// Takes a TimeSpan rather than the whole seconds DbCommand.CommandTimeout uses, so the
        /// conversion is left to the engine.
        /// </summary>
        void SetTimeout(DbCommand cmd, TimeSpan timeSpan);
        DbFactoryType DbFactoryType { get; }
        void ExecuteUpdateIndex(DbConnection conn, IndexInfo indexInfo);
        IEnumerable<string> ExecuteDDL(string script);
        void UpdateDbCommand(DbCommand command);
    }
}
