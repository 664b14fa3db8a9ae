// Stand-in for the event-argument classes of Sync Services for ADO.NET
// (Microsoft.Synchronization.SessionProgressEventArgs/SessionStateChangedEventArgs and the
// Microsoft.Synchronization.Data provider event arguments), as the providers raise them.
using System;
using System.Data;
using Microsoft.Synchronization.Data;

namespace Microsoft.Synchronization
{
    public class SessionProgressEventArgs : EventArgs
    {
        public SessionProgressEventArgs(SyncStage syncStage, int percentCompleted)
        {
            SyncStage = syncStage;
            PercentCompleted = percentCompleted;
        }
        public SyncStage SyncStage { get; private set; }
        public int PercentCompleted { get; private set; }
    }

    public class SessionStateChangedEventArgs : EventArgs
    {
        public SessionStateChangedEventArgs(SyncSessionState state) { SessionState = state; }
        public SyncSessionState SessionState { get; private set; }
    }
}

namespace Microsoft.Synchronization.Data
{
    /// <summary>Base of the provider events: the session, the context and the open connection/transaction.</summary>
    public abstract class SyncProviderEventArgs : EventArgs
    {
        protected SyncProviderEventArgs(SyncSession session, SyncContext context, IDbConnection connection, IDbTransaction transaction)
        {
            Session = session; Context = context; Connection = connection; Transaction = transaction;
        }
        public SyncSession Session { get; private set; }
        public SyncContext Context { get; private set; }
        public IDbConnection Connection { get; private set; }
        public IDbTransaction Transaction { get; private set; }
    }

    public class SelectingChangesEventArgs : SyncProviderEventArgs
    {
        public SelectingChangesEventArgs(SyncGroupMetadata groupMetadata, SyncSession session, SyncContext context, IDbConnection connection, IDbTransaction transaction)
            : base(session, context, connection, transaction) { GroupMetadata = groupMetadata; }
        public SyncGroupMetadata GroupMetadata { get; private set; }
    }

    public class ChangesSelectedEventArgs : SyncProviderEventArgs
    {
        public ChangesSelectedEventArgs(SyncGroupMetadata groupMetadata, SyncSession session, SyncContext context, IDbConnection connection, IDbTransaction transaction)
            : base(session, context, connection, transaction) { GroupMetadata = groupMetadata; }
        public SyncGroupMetadata GroupMetadata { get; private set; }
    }

    public class ApplyingChangesEventArgs : SyncProviderEventArgs
    {
        public ApplyingChangesEventArgs(SyncGroupMetadata groupMetadata, DataSet changes, SyncSession session, SyncContext context, IDbConnection connection, IDbTransaction transaction)
            : base(session, context, connection, transaction) { GroupMetadata = groupMetadata; Changes = changes; }
        public SyncGroupMetadata GroupMetadata { get; private set; }
        public DataSet Changes { get; private set; }
    }

    public class ChangesAppliedEventArgs : SyncProviderEventArgs
    {
        public ChangesAppliedEventArgs(SyncGroupMetadata groupMetadata, SyncSession session, SyncContext context, IDbConnection connection, IDbTransaction transaction)
            : base(session, context, connection, transaction) { GroupMetadata = groupMetadata; }
        public SyncGroupMetadata GroupMetadata { get; private set; }
    }

    public class ApplyChangeFailedEventArgs : SyncProviderEventArgs
    {
        public ApplyChangeFailedEventArgs(SyncTableMetadata tableMetadata, SyncConflict conflict, Exception error, SyncSession session, SyncContext context, IDbConnection connection, IDbTransaction transaction)
            : base(session, context, connection, transaction)
        {
            TableMetadata = tableMetadata; Conflict = conflict; Error = error; Action = ApplyAction.Continue;
        }
        public SyncTableMetadata TableMetadata { get; private set; }
        public SyncConflict Conflict { get; private set; }
        public Exception Error { get; private set; }
        public ApplyAction Action { get; set; }
    }

    public class CreatingSchemaEventArgs : EventArgs
    {
        public CreatingSchemaEventArgs(SyncTable table, SyncSchema schema, IDbConnection connection, IDbTransaction transaction)
        {
            Table = table; Schema = schema; Connection = connection; Transaction = transaction;
        }
        public SyncTable Table { get; private set; }
        public SyncSchema Schema { get; private set; }
        public IDbConnection Connection { get; private set; }
        public IDbTransaction Transaction { get; private set; }
    }

    public class SchemaCreatedEventArgs : EventArgs
    {
        public SchemaCreatedEventArgs(SyncTable table, SyncSchema schema, IDbConnection connection, IDbTransaction transaction)
        {
            Table = table; Schema = schema; Connection = connection; Transaction = transaction;
        }
        public SyncTable Table { get; private set; }
        public SyncSchema Schema { get; private set; }
        public IDbConnection Connection { get; private set; }
        public IDbTransaction Transaction { get; private set; }
    }

    public class SyncProgressEventArgs : EventArgs
    {
        public SyncProgressEventArgs(SyncTableMetadata tableMetadata, SyncTableProgress tableProgress, SyncGroupMetadata groupMetadata, SyncGroupProgress groupProgress, SyncStage syncStage)
        {
            TableMetadata = tableMetadata; TableProgress = tableProgress; GroupMetadata = groupMetadata; GroupProgress = groupProgress; SyncStage = syncStage;
        }
        public SyncTableMetadata TableMetadata { get; private set; }
        public SyncTableProgress TableProgress { get; private set; }
        public SyncGroupMetadata GroupMetadata { get; private set; }
        public SyncGroupProgress GroupProgress { get; private set; }
        public SyncStage SyncStage { get; private set; }
    }
}
