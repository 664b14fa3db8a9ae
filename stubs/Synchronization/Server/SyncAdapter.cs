// Stand-in for Microsoft.Synchronization.Data.Server.SyncAdapter and SyncAdapterCollection
// (Sync Services for ADO.NET): the commands that select and apply one table's changes on the server.
using System;
using System.Collections.ObjectModel;
using System.Data;
using System.Linq;

namespace Microsoft.Synchronization.Data.Server
{
    public class SyncAdapter
    {
        public SyncAdapter() { }

        public string TableName { get; set; }
        public IDbCommand SelectIncrementalInsertsCommand { get; set; }
        public IDbCommand SelectIncrementalUpdatesCommand { get; set; }
        public IDbCommand SelectIncrementalDeletesCommand { get; set; }
        public IDbCommand InsertCommand { get; set; }
        public IDbCommand UpdateCommand { get; set; }
        public IDbCommand DeleteCommand { get; set; }
        public IDbCommand SelectConflictUpdatedRowsCommand { get; set; }
        public IDbCommand SelectConflictDeletedRowsCommand { get; set; }
    }

    public class SyncAdapterCollection : Collection<SyncAdapter>
    {
        public SyncAdapter this[string tableName]
        {
            get { return Items.FirstOrDefault(a => string.Equals(a.TableName, tableName, StringComparison.OrdinalIgnoreCase)); }
        }

        public bool Contains(string tableName) { return this[tableName] != null; }
    }
}
