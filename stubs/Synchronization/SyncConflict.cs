// Stand-in for Microsoft.Synchronization.Data.SyncConflict and SyncConflictResolver (Sync
// Services for ADO.NET): a failed change with the client's and the server's rows, and the
// actions a provider takes per kind of conflict.
using System;
using System.Data;

namespace Microsoft.Synchronization.Data
{
    [Serializable]
    public class SyncConflict
    {
        public SyncConflict() { }
        public SyncConflict(ConflictType conflictType, SyncStage syncStage) { ConflictType = conflictType; SyncStage = syncStage; }

        public ConflictType ConflictType { get; set; }
        public SyncStage SyncStage { get; set; }
        public string ErrorMessage { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public DataTable ClientChange { get; set; }
        [System.Xml.Serialization.XmlIgnore]
        public DataTable ServerChange { get; set; }

        // the library's internal row adders, which the client provider reaches by reflection
        internal void AddServerRow(DataRow row) { ServerChange = AddRow(ServerChange, row); }
        internal void AddClientRow(DataRow row) { ClientChange = AddRow(ClientChange, row); }

        private static DataTable AddRow(DataTable table, DataRow row)
        {
            if (table == null) table = row.Table.Clone();
            table.ImportRow(row);
            return table;
        }
    }

    public class SyncConflictResolver
    {
        public ResolveAction ClientDeleteServerUpdateAction { get; set; }
        public ResolveAction ClientInsertServerInsertAction { get; set; }
        public ResolveAction ClientUpdateServerDeleteAction { get; set; }
        public ResolveAction ClientUpdateServerUpdateAction { get; set; }
        public ResolveAction StoreErrorAction { get; set; }

    }
}
