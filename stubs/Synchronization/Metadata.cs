// Stand-in for the metadata, progress and result classes of Sync Services for ADO.NET
// (Microsoft.Synchronization.Data): SyncTableMetadata, SyncGroupMetadata, SyncTableProgress,
// SyncGroupProgress, SyncContext, SyncStatistics, SyncServerInfo.
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace Microsoft.Synchronization.Data
{
    [Serializable]
    public class SyncTableMetadata
    {
        public string TableName { get; set; }
        public SyncDirection SyncDirection { get; set; }
        public SyncAnchor LastReceivedAnchor { get; set; }
        public SyncAnchor LastSentAnchor { get; set; }
    }

    [Serializable]
    public class SyncGroupMetadata
    {
        public SyncGroupMetadata() { TablesMetadata = new List<SyncTableMetadata>(); }
        public string GroupName { get; set; }
        public SyncAnchor NewAnchor { get; set; }
        public SyncAnchor MaxAnchor { get; set; }
        public List<SyncTableMetadata> TablesMetadata { get; set; }
    }

    [Serializable]
    public class SyncTableProgress
    {
        public SyncTableProgress() { Conflicts = new List<SyncConflict>(); }
        public SyncTableProgress(string tableName) : this() { TableName = tableName; }

        public string TableName { get; set; }
        public int Inserts { get; set; }
        public int Updates { get; set; }
        public int Deletes { get; set; }
        public int ChangesApplied { get; set; }
        public int ChangesFailed { get; set; }
        public List<SyncConflict> Conflicts { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public DataTable DataTable { get; set; }
        public int RowIndex { get; set; }
    }

    [Serializable]
    public class SyncGroupProgress
    {
        public SyncGroupProgress() { TablesProgress = new List<SyncTableProgress>(); }

        /// <summary>One table progress per table of the group, counting the changes in dataSet.</summary>
        public SyncGroupProgress(SyncGroupMetadata groupMetadata, DataSet dataSet) : this()
        {
            if (groupMetadata == null) return;
            GroupName = groupMetadata.GroupName;
            foreach (var tm in groupMetadata.TablesMetadata)
            {
                var tp = new SyncTableProgress(tm.TableName);
                if (dataSet != null && dataSet.Tables.Contains(tm.TableName))
                {
                    tp.DataTable = dataSet.Tables[tm.TableName];
                    foreach (DataRow r in tp.DataTable.Rows)
                    {
                        if (r.RowState == DataRowState.Added) tp.Inserts++;
                        else if (r.RowState == DataRowState.Modified) tp.Updates++;
                        else if (r.RowState == DataRowState.Deleted) tp.Deletes++;
                    }
                }
                TablesProgress.Add(tp);
            }
        }

        public string GroupName { get; set; }
        public List<SyncTableProgress> TablesProgress { get; set; }
        public int TotalChangesFailed { get { return TablesProgress.Sum(t => t.ChangesFailed); } }

        public SyncTableProgress FindTableProgress(string tableName)
        {
            return TablesProgress.FirstOrDefault(t => string.Equals(t.TableName, tableName, StringComparison.OrdinalIgnoreCase));
        }
    }

    [Serializable]
    public class SyncContext
    {
        public DataSet DataSet { get; set; }
        public SyncGroupProgress GroupProgress { get; set; }
        public SyncAnchor NewAnchor { get; set; }
        public SyncAnchor MaxAnchor { get; set; }
    }

    [Serializable]
    public class SyncStatistics
    {
        public DateTime SyncStartTime { get; set; }
        public DateTime SyncCompleteTime { get; set; }
        public int TotalChangesUploaded { get; set; }
        public int UploadChangesApplied { get; set; }
        public int UploadChangesFailed { get; set; }
        public int TotalChangesDownloaded { get; set; }
        public int DownloadChangesApplied { get; set; }
        public int DownloadChangesFailed { get; set; }
    }

    [Serializable]
    public class SyncServerInfo
    {
        public List<string> TableNames { get; set; } = new List<string>();
    }

    [Serializable]
    public class SyncException : Exception
    {
        public SyncException() { }
        public SyncException(string message) : base(message) { }
        public SyncException(string message, Exception inner) : base(message, inner) { }
        protected SyncException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
    }
}
