// Stand-in for Microsoft.Synchronization.Data.Server.DbServerSyncProvider (Sync Services for
// ADO.NET): runs each SyncAdapter's commands on Connection inside one transaction, with the
// session parameters (@sync_last_received_anchor, @sync_new_received_anchor, @sync_client_id,
// @sync_force_write, @sync_row_count, ...) filled in, and hands changes over as a DataSet whose
// row states say insert (Added), update (Modified) or delete (Deleted).
using System;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;

namespace Microsoft.Synchronization.Data.Server
{
    public class DbServerSyncProvider : ServerSyncProvider
    {
        public DbServerSyncProvider() { SyncAdapters = new SyncAdapterCollection(); }

        public IDbConnection Connection { get; set; }
        public IDbCommand SelectNewAnchorCommand { get; set; }
        public SyncAdapterCollection SyncAdapters { get; private set; }

        public event EventHandler<SelectingChangesEventArgs> SelectingChanges;
        public event EventHandler<ChangesSelectedEventArgs> ChangesSelected;
        public event EventHandler<ApplyingChangesEventArgs> ApplyingChanges;
        public event EventHandler<ChangesAppliedEventArgs> ChangesApplied;
        public event EventHandler<ApplyChangeFailedEventArgs> ApplyChangeFailed;

        protected virtual void OnSelectingChanges(SelectingChangesEventArgs value) { var h = SelectingChanges; if (h != null) h(this, value); }
        protected virtual void OnChangesSelected(ChangesSelectedEventArgs value) { var h = ChangesSelected; if (h != null) h(this, value); }
        protected virtual void OnApplyingChanges(ApplyingChangesEventArgs value) { var h = ApplyingChanges; if (h != null) h(this, value); }
        protected virtual void OnChangesApplied(ChangesAppliedEventArgs value) { var h = ChangesApplied; if (h != null) h(this, value); }
        protected virtual void OnApplyChangeFailed(ApplyChangeFailedEventArgs value) { var h = ApplyChangeFailed; if (h != null) h(this, value); }

        public override SyncContext GetChanges(SyncGroupMetadata groupMetadata, SyncSession syncSession)
        {
            if (groupMetadata == null) throw new ArgumentNullException("groupMetadata");
            var context = new SyncContext { DataSet = new DataSet() };
            return InTransaction((conn, tx) =>
            {
                groupMetadata.NewAnchor = SelectNewAnchor(conn, tx, syncSession);
                context.NewAnchor = groupMetadata.NewAnchor;
                OnSelectingChanges(new SelectingChangesEventArgs(groupMetadata, syncSession, context, conn, tx));
                foreach (var tm in groupMetadata.TablesMetadata)
                {
                    var adapter = SyncAdapters[tm.TableName];
                    if (adapter == null || tm.SyncDirection == SyncDirection.UploadOnly) continue;
                    var table = new DataTable(tm.TableName);
                    bool snapshot = tm.SyncDirection == SyncDirection.Snapshot;
                    Select(adapter.SelectIncrementalInsertsCommand, table, DataRowState.Added, conn, tx, syncSession, groupMetadata, tm);
                    if (!snapshot)
                    {
                        Select(adapter.SelectIncrementalUpdatesCommand, table, DataRowState.Modified, conn, tx, syncSession, groupMetadata, tm);
                        Select(adapter.SelectIncrementalDeletesCommand, table, DataRowState.Deleted, conn, tx, syncSession, groupMetadata, tm);
                    }
                    context.DataSet.Tables.Add(table);
                }
                context.GroupProgress = new SyncGroupProgress(groupMetadata, context.DataSet);
                OnChangesSelected(new ChangesSelectedEventArgs(groupMetadata, syncSession, context, conn, tx));
                return context;
            });
        }

        public override SyncContext ApplyChanges(SyncGroupMetadata groupMetadata, DataSet dataSet, SyncSession syncSession)
        {
            if (groupMetadata == null) throw new ArgumentNullException("groupMetadata");
            if (dataSet == null) throw new ArgumentNullException("dataSet");
            var context = new SyncContext { DataSet = new DataSet(), NewAnchor = groupMetadata.NewAnchor };
            return InTransaction((conn, tx) =>
            {
                context.GroupProgress = new SyncGroupProgress(groupMetadata, dataSet);
                OnApplyingChanges(new ApplyingChangesEventArgs(groupMetadata, dataSet, syncSession, context, conn, tx));
                var tables = groupMetadata.TablesMetadata.Where(tm => tm.SyncDirection != SyncDirection.DownloadOnly
                    && tm.SyncDirection != SyncDirection.Snapshot && dataSet.Tables.Contains(tm.TableName) && SyncAdapters.Contains(tm.TableName)).ToList();
                // Deletes go child tables first (reverse order), inserts and updates parents first.
                for (int i = tables.Count - 1; i >= 0; i--)
                    ApplyRows(tables[i], DataRowState.Deleted, dataSet, context, conn, tx, syncSession, groupMetadata);
                foreach (var tm in tables)
                {
                    ApplyRows(tm, DataRowState.Added, dataSet, context, conn, tx, syncSession, groupMetadata);
                    ApplyRows(tm, DataRowState.Modified, dataSet, context, conn, tx, syncSession, groupMetadata);
                }
                OnChangesApplied(new ChangesAppliedEventArgs(groupMetadata, syncSession, context, conn, tx));
                return context;
            });
        }

        /// <summary>The schema of each table, read from its incremental-inserts command (columns and primary key).</summary>
        public override SyncSchema GetSchema(Collection<string> tableNames, SyncSession syncSession)
        {
            var schema = new SyncSchema();
            return InTransaction((conn, tx) =>
            {
                var meta = new SyncGroupMetadata();
                foreach (var name in tableNames)
                {
                    var adapter = SyncAdapters[name];
                    if (adapter == null || adapter.SelectIncrementalInsertsCommand == null)
                        throw new SyncException("No SyncAdapter with a SelectIncrementalInsertsCommand for table " + name);
                    var tm = new SyncTableMetadata { TableName = name, LastReceivedAnchor = new SyncAnchor() };
                    var cmd = Prepare(adapter.SelectIncrementalInsertsCommand, conn, tx, syncSession, meta, tm, null, false);
                    var table = new DataTable(name);
                    using (var reader = cmd.ExecuteReader(CommandBehavior.SchemaOnly | CommandBehavior.KeyInfo))
                        table.Load(reader);
                    schema.SchemaDataSet.Tables.Add(table);
                }
                return schema;
            });
        }

        public override SyncServerInfo GetServerInfo(SyncSession syncSession)
        {
            var info = new SyncServerInfo();
            info.TableNames.AddRange(SyncAdapters.Select(a => a.TableName));
            return info;
        }

        private T InTransaction<T>(Func<IDbConnection, IDbTransaction, T> work)
        {
            if (Connection == null) throw new InvalidOperationException("Connection is not set.");
            bool opened = Connection.State != ConnectionState.Open;
            if (opened) Connection.Open();
            try
            {
                using (var tx = Connection.BeginTransaction())
                {
                    var result = work(Connection, tx);
                    tx.Commit();
                    return result;
                }
            }
            finally
            {
                if (opened) Connection.Close();
            }
        }

        private SyncAnchor SelectNewAnchor(IDbConnection conn, IDbTransaction tx, SyncSession session)
        {
            if (SelectNewAnchorCommand == null) throw new InvalidOperationException("SelectNewAnchorCommand is not set.");
            var cmd = Prepare(SelectNewAnchorCommand, conn, tx, session, new SyncGroupMetadata(), null, null, false);
            object scalar = cmd.ExecuteScalar();
            var p = FindParameter(cmd, SyncSession.SyncNewReceivedAnchor);
            return SyncAnchor.FromValue(p != null && p.Direction != ParameterDirection.Input ? p.Value : scalar);
        }

        private void Select(IDbCommand command, DataTable table, DataRowState state, IDbConnection conn, IDbTransaction tx,
            SyncSession session, SyncGroupMetadata group, SyncTableMetadata tm)
        {
            if (command == null) return;
            var cmd = Prepare(command, conn, tx, session, group, tm, null, false);
            var read = new DataTable();
            using (var reader = cmd.ExecuteReader())
                read.Load(reader);
            foreach (DataColumn c in read.Columns)
                if (!table.Columns.Contains(c.ColumnName)) table.Columns.Add(c.ColumnName, c.DataType);
            foreach (DataRow r in read.Rows)
            {
                var row = table.NewRow();
                foreach (DataColumn c in read.Columns) row[c.ColumnName] = r[c];
                table.Rows.Add(row);
                if (state == DataRowState.Added) continue;
                row.AcceptChanges();
                if (state == DataRowState.Modified) row.SetModified();
                else row.Delete();
            }
        }

        private void ApplyRows(SyncTableMetadata tm, DataRowState state, DataSet dataSet, SyncContext context,
            IDbConnection conn, IDbTransaction tx, SyncSession session, SyncGroupMetadata group)
        {
            var adapter = SyncAdapters[tm.TableName];
            var table = dataSet.Tables[tm.TableName];
            var progress = context.GroupProgress.FindTableProgress(tm.TableName);
            var command = state == DataRowState.Added ? adapter.InsertCommand : state == DataRowState.Modified ? adapter.UpdateCommand : adapter.DeleteCommand;
            foreach (DataRow row in table.Rows.Cast<DataRow>().Where(r => r.RowState == state).ToList())
            {
                if (command == null) throw new SyncException("No command to apply a " + state + " row to table " + tm.TableName);
                bool force = false;
                for (int attempt = 0; ; attempt++)
                {
                    Exception error = null;
                    int count;
                    try
                    {
                        var cmd = Prepare(command, conn, tx, session, group, tm, row, force);
                        count = cmd.ExecuteNonQuery();
                        var rc = FindParameter(cmd, SyncSession.SyncRowCount);
                        if (rc != null && rc.Direction != ParameterDirection.Input && rc.Value != null && !(rc.Value is DBNull))
                            count = Convert.ToInt32(rc.Value);
                    }
                    catch (Exception ex)
                    {
                        error = ex;
                        count = 0;
                    }
                    if (count > 0) { progress.ChangesApplied++; break; }

                    var conflict = error != null
                        ? new SyncConflict(ConflictType.ErrorsOccurred, StageOf(state)) { ErrorMessage = error.Message }
                        : DetectConflict(adapter, state, row, conn, tx, session, group, tm);
                    if (conflict == null) { progress.ChangesApplied++; break; } // deleted on both sides
                    conflict.ClientChange = SingleRowTable(row);
                    var args = new ApplyChangeFailedEventArgs(tm, conflict, error, session, context, conn, tx);
                    OnApplyChangeFailed(args);
                    if (args.Action == ApplyAction.Continue || attempt >= 2)
                    {
                        progress.ChangesFailed++;
                        progress.Conflicts.Add(conflict);
                        break;
                    }
                    force = args.Action == ApplyAction.RetryWithForceWrite;
                }
            }
        }

        /// <summary>What stopped a change that touched no row: the server row was changed (or
        /// inserted) meanwhile, or it was deleted. Null when a delete meets a row already deleted.</summary>
        private SyncConflict DetectConflict(SyncAdapter adapter, DataRowState state, DataRow row, IDbConnection conn,
            IDbTransaction tx, SyncSession session, SyncGroupMetadata group, SyncTableMetadata tm)
        {
            var serverRow = SelectRow(adapter.SelectConflictUpdatedRowsCommand, row, conn, tx, session, group, tm);
            ConflictType type;
            if (serverRow != null && serverRow.Rows.Count > 0)
                type = state == DataRowState.Added ? ConflictType.ClientInsertServerInsert
                    : state == DataRowState.Modified ? ConflictType.ClientUpdateServerUpdate : ConflictType.ClientDeleteServerUpdate;
            else
            {
                serverRow = SelectRow(adapter.SelectConflictDeletedRowsCommand, row, conn, tx, session, group, tm);
                bool deleted = serverRow != null && serverRow.Rows.Count > 0;
                if (state == DataRowState.Deleted) return null;
                type = state == DataRowState.Modified ? ConflictType.ClientUpdateServerDelete : ConflictType.Unknown;
                if (!deleted) serverRow = null;
            }
            return new SyncConflict(type, StageOf(state)) { ServerChange = serverRow };
        }

        private DataTable SelectRow(IDbCommand command, DataRow row, IDbConnection conn, IDbTransaction tx,
            SyncSession session, SyncGroupMetadata group, SyncTableMetadata tm)
        {
            if (command == null) return null;
            var cmd = Prepare(command, conn, tx, session, group, tm, row, false);
            var result = new DataTable(tm.TableName);
            using (var reader = cmd.ExecuteReader())
                result.Load(reader);
            return result;
        }

        private static DataTable SingleRowTable(DataRow row)
        {
            var t = row.Table.Clone();
            var version = row.RowState == DataRowState.Deleted ? DataRowVersion.Original : DataRowVersion.Current;
            t.Rows.Add(row.Table.Columns.Cast<DataColumn>().Select(c => row[c, version]).ToArray());
            return t;
        }

        private static SyncStage StageOf(DataRowState state)
        {
            return state == DataRowState.Added ? SyncStage.ApplyingInserts : state == DataRowState.Modified ? SyncStage.ApplyingUpdates : SyncStage.ApplyingDeletes;
        }

        /// <summary>Joins the command to the session's connection and transaction and fills its
        /// input parameters: sync parameters first, then session parameters, then row columns.</summary>
        private static IDbCommand Prepare(IDbCommand cmd, IDbConnection conn, IDbTransaction tx, SyncSession session,
            SyncGroupMetadata group, SyncTableMetadata tm, DataRow row, bool force)
        {
            cmd.Connection = conn;
            cmd.Transaction = tx;
            var version = row != null && row.RowState == DataRowState.Deleted ? DataRowVersion.Original : DataRowVersion.Current;
            foreach (IDataParameter p in cmd.Parameters)
            {
                if (p.Direction == ParameterDirection.Output || p.Direction == ParameterDirection.ReturnValue) continue;
                string name = p.ParameterName ?? "";
                object value;
                switch (name.ToLowerInvariant())
                {
                    case SyncSession.SyncLastReceivedAnchor: value = tm == null ? DBNull.Value : LastReceived(tm.LastReceivedAnchor, group.NewAnchor); break;
                    case SyncSession.SyncNewReceivedAnchor: value = SyncAnchor.ToValue(group.NewAnchor); break;
                    case SyncSession.SyncClientId: value = session == null ? Guid.Empty : session.ClientId; break;
                    case SyncSession.SyncClientIdHash: value = session == null ? 0 : session.ClientId.GetHashCode(); break;
                    case SyncSession.SyncForceWrite: value = force; break;
                    case SyncSession.SyncInitialized: value = tm != null && tm.LastReceivedAnchor != null && !tm.LastReceivedAnchor.IsNull; break;
                    case SyncSession.SyncTableName: value = tm == null ? (object)DBNull.Value : tm.TableName; break;
                    default:
                        var sp = session == null ? null : session.SyncParameters.Find(name);
                        string column = name.TrimStart('@', ':', '?');
                        if (sp != null) value = sp.Value ?? DBNull.Value;
                        else if (row != null && row.Table.Columns.Contains(column)) value = row[column, version];
                        else continue;
                        break;
                }
                p.Value = value;
            }
            return cmd;
        }

        /// <summary>The table's last received anchor; a table never received yet (first synchronization) gets the
        /// lowest value of the new anchor's type, so that everything up to the new anchor is selected.</summary>
        private static object LastReceived(SyncAnchor last, SyncAnchor next)
        {
            if (last != null && !last.IsNull) return SyncAnchor.ToValue(last);
            object n = SyncAnchor.ToValue(next);
            if (n is DateTime) return System.Data.SqlTypes.SqlDateTime.MinValue.Value;
            if (n is int || n is long || n is decimal) return Convert.ChangeType(0, n.GetType());
            return DBNull.Value;
        }

        private static IDataParameter FindParameter(IDbCommand cmd, string name)
        {
            foreach (IDataParameter p in cmd.Parameters)
                if (string.Equals(p.ParameterName, name, StringComparison.OrdinalIgnoreCase)) return p;
            return null;
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && Connection != null) Connection.Dispose();
        }
    }
}
