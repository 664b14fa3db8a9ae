// Stand-in for Microsoft.Synchronization.Data.SyncTable, SyncTableCollection, SyncGroup and
// SyncConfiguration (Sync Services for ADO.NET): what the agent synchronises and how.
using System;
using System.Collections.ObjectModel;
using System.Linq;

namespace Microsoft.Synchronization.Data
{
    public class SyncTable
    {
        public SyncTable() { SyncDirection = SyncDirection.DownloadOnly; }

        public string TableName { get; set; }
        public SyncDirection SyncDirection { get; set; }
        public TableCreationOption CreationOption { get; set; }
        public SyncGroup SyncGroup { get; set; }
    }

    public class SyncGroup
    {
        public SyncGroup(string groupName) { GroupName = groupName; }
        public string GroupName { get; set; }
    }

    public class SyncTableCollection : Collection<SyncTable>
    {
        public SyncTable this[string tableName]
        {
            get { return Items.FirstOrDefault(t => string.Equals(t.TableName, tableName, StringComparison.OrdinalIgnoreCase)); }
        }

        public bool Contains(string tableName) { return this[tableName] != null; }

        public bool Remove(string tableName)
        {
            var t = this[tableName];
            return t != null && Remove(t);
        }
    }

    public class SyncConfiguration
    {
        public SyncConfiguration()
        {
            SyncTables = new SyncTableCollection();
            SyncParameters = new SyncParameterCollection();
        }
        public SyncTableCollection SyncTables { get; private set; }
        public SyncParameterCollection SyncParameters { get; private set; }
    }
}
