// Stand-in for Microsoft.Synchronization.Data.SyncSession, SyncParameter and
// SyncParameterCollection (Sync Services for ADO.NET): the session that the agent hands to both
// providers, with the names of the session parameters the SyncAdapter commands use.
using System;
using System.Collections.ObjectModel;
using System.Linq;

namespace Microsoft.Synchronization.Data
{
    [Serializable]
    public class SyncSession
    {
        public const string SyncClientId = "@sync_client_id";
        public const string SyncClientIdHash = "@sync_client_id_hash";
        public const string SyncLastReceivedAnchor = "@sync_last_received_anchor";
        public const string SyncNewReceivedAnchor = "@sync_new_received_anchor";
        public const string SyncForceWrite = "@sync_force_write";
        public const string SyncRowCount = "@sync_row_count";
        public const string SyncInitialized = "@sync_initialized";
        public const string SyncTableName = "@sync_table_name";

        public SyncSession() { SyncParameters = new SyncParameterCollection(); }

        public Guid ClientId { get; set; }
        public Guid SessionId { get; set; }
        public SyncParameterCollection SyncParameters { get; set; }
    }

    [Serializable]
    public class SyncParameter
    {
        public SyncParameter() { }
        public SyncParameter(string name, object value) { Name = name; Value = value; }
        public string Name { get; set; }
        public object Value { get; set; }
    }

    [Serializable]
    public class SyncParameterCollection : Collection<SyncParameter>
    {
        public void Add(string name, object value) { Add(new SyncParameter(name, value)); }

        public bool Contains(string name) { return Find(name) != null; }

        public SyncParameter this[string name] { get { return Find(name); } }

        /// <summary>Finds a parameter by name, with or without the leading '@'.</summary>
        internal SyncParameter Find(string name)
        {
            string bare = (name ?? "").TrimStart('@');
            return Items.FirstOrDefault(p => string.Equals((p.Name ?? "").TrimStart('@'), bare, StringComparison.OrdinalIgnoreCase));
        }
    }
}
