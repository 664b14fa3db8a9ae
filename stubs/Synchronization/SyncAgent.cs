// Stand-in for Microsoft.Synchronization.Data.SyncAgent (Sync Services for ADO.NET): runs one
// session over Configuration.SyncTables, group by group, uploading (local GetChanges, remote
// ApplyChanges) and downloading (remote GetChanges, local ApplyChanges) per table direction.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;
using Microsoft.Synchronization;

namespace Microsoft.Synchronization.Data
{
    public class SyncAgent : IDisposable
    {
        public SyncAgent() { Configuration = new SyncConfiguration(); }

        public SyncConfiguration Configuration { get; private set; }
        public ClientSyncProvider LocalProvider { get; set; }
        public ServerSyncProvider RemoteProvider { get; set; }
        public SyncSessionState SessionState { get; private set; }

        public event EventHandler<SessionProgressEventArgs> SessionProgress;
        public event EventHandler<SessionStateChangedEventArgs> StateChanged;

        public SyncStatistics Synchronize()
        {
            if (LocalProvider == null) throw new InvalidOperationException("LocalProvider is not set.");
            if (RemoteProvider == null) throw new InvalidOperationException("RemoteProvider is not set.");
            if (SessionState == SyncSessionState.Synchronizing) throw new InvalidOperationException("A session is already running.");

            var stats = new SyncStatistics { SyncStartTime = DateTime.Now };
            SetState(SyncSessionState.Synchronizing);
            try
            {
                var session = new SyncSession { ClientId = LocalProvider.ClientId, SessionId = Guid.NewGuid() };
                foreach (var p in Configuration.SyncParameters) session.SyncParameters.Add(p.Name, p.Value);

                // Tables without a group are a group of their own; groups keep the order of their first table.
                var groups = new List<List<SyncTable>>();
                var byGroup = new Dictionary<object, List<SyncTable>>();
                foreach (var t in Configuration.SyncTables)
                {
                    object key = (object)t.SyncGroup ?? t;
                    List<SyncTable> list;
                    if (!byGroup.TryGetValue(key, out list)) { byGroup[key] = list = new List<SyncTable>(); groups.Add(list); }
                    list.Add(t);
                }

                CreateSchemas(session);

                int steps = groups.Count * 2, done = 0;
                foreach (var group in groups)
                {
                    string groupName = group[0].SyncGroup != null ? group[0].SyncGroup.GroupName : group[0].TableName;

                    var up = group.Where(t => t.SyncDirection == SyncDirection.UploadOnly || t.SyncDirection == SyncDirection.Bidirectional).ToList();
                    if (up.Count > 0)
                    {
                        OnProgress(SyncStage.UploadingChanges, done, steps);
                        var meta = CreateMetadata(groupName, up);
                        var changes = LocalProvider.GetChanges(meta, session);
                        meta.NewAnchor = changes.NewAnchor;
                        int count = CountChanges(changes.DataSet);
                        var applied = RemoteProvider.ApplyChanges(meta, changes.DataSet ?? new DataSet(), session);
                        int failed = CountFailed(applied);
                        stats.TotalChangesUploaded += count;
                        stats.UploadChangesFailed += failed;
                        stats.UploadChangesApplied += Math.Max(0, count - failed);
                        if (changes.NewAnchor != null)
                            foreach (var t in up) LocalProvider.SetTableSentAnchor(t.TableName, changes.NewAnchor);
                    }
                    done++;

                    var down = group.Where(t => t.SyncDirection != SyncDirection.UploadOnly).ToList();
                    if (down.Count > 0)
                    {
                        OnProgress(SyncStage.DownloadingChanges, done, steps);
                        var meta = CreateMetadata(groupName, down);
                        var changes = RemoteProvider.GetChanges(meta, session);
                        meta.NewAnchor = changes.NewAnchor;
                        int count = CountChanges(changes.DataSet);
                        // The client provider stores the received anchors (meta.NewAnchor) itself.
                        var applied = LocalProvider.ApplyChanges(meta, changes.DataSet ?? new DataSet(), session);
                        int failed = CountFailed(applied);
                        stats.TotalChangesDownloaded += count;
                        stats.DownloadChangesFailed += failed;
                        stats.DownloadChangesApplied += Math.Max(0, count - failed);
                    }
                    done++;
                }
                OnProgress(SyncStage.WritingMetadata, steps, steps);
            }
            finally
            {
                stats.SyncCompleteTime = DateTime.Now;
                SetState(SyncSessionState.Ready);
            }
            return stats;
        }

        /// <summary>Tables never received before (null received anchor) that may be created get
        /// the server's schema first, unless they are upload-only or must already exist.</summary>
        private void CreateSchemas(SyncSession session)
        {
            var toCreate = Configuration.SyncTables.Where(t => t.SyncDirection != SyncDirection.UploadOnly
                && t.CreationOption != TableCreationOption.UseExistingTableOrFail
                && IsNull(LocalProvider.GetTableReceivedAnchor(t.TableName))).ToList();
            if (toCreate.Count == 0) return;
            OnProgress(SyncStage.ReadingSchema, 0, 1);
            var schema = RemoteProvider.GetSchema(new Collection<string>(toCreate.Select(t => t.TableName).ToList()), session);
            OnProgress(SyncStage.CreatingSchema, 0, 1);
            foreach (var t in toCreate) LocalProvider.CreateSchema(t, schema);
        }

        private SyncGroupMetadata CreateMetadata(string groupName, IEnumerable<SyncTable> tables)
        {
            var meta = new SyncGroupMetadata { GroupName = groupName };
            foreach (var t in tables)
            {
                meta.TablesMetadata.Add(new SyncTableMetadata
                {
                    TableName = t.TableName,
                    SyncDirection = t.SyncDirection,
                    LastReceivedAnchor = t.SyncDirection == SyncDirection.Snapshot ? new SyncAnchor() : LocalProvider.GetTableReceivedAnchor(t.TableName),
                    LastSentAnchor = LocalProvider.GetTableSentAnchor(t.TableName)
                });
            }
            return meta;
        }

        private static bool IsNull(SyncAnchor a) { return a == null || a.IsNull; }

        private static int CountChanges(DataSet ds)
        {
            if (ds == null) return 0;
            return ds.Tables.Cast<DataTable>().Sum(t => t.Rows.Cast<DataRow>().Count(r => r.RowState != DataRowState.Unchanged));
        }

        private static int CountFailed(SyncContext applied)
        {
            return applied == null || applied.GroupProgress == null ? 0 : applied.GroupProgress.TotalChangesFailed;
        }

        private void OnProgress(SyncStage stage, int done, int steps)
        {
            var h = SessionProgress;
            if (h != null) h(this, new SessionProgressEventArgs(stage, steps == 0 ? 100 : done * 100 / steps));
        }

        private void SetState(SyncSessionState state)
        {
            SessionState = state;
            var h = StateChanged;
            if (h != null) h(this, new SessionStateChangedEventArgs(state));
        }

        public void Dispose() { Dispose(true); GC.SuppressFinalize(this); }

        protected virtual void Dispose(bool disposing)
        {
            if (!disposing) return;
            if (LocalProvider != null) LocalProvider.Dispose();
            if (RemoteProvider != null) RemoteProvider.Dispose();
        }
    }
}
