// Stand-in for Microsoft.Synchronization.Data.SyncAnchor (Sync Services for ADO.NET): an opaque
// anchor. Server anchors hold a BinaryFormatter-serialised value (DateTime or Int32), client
// anchors whatever bytes the client provider stores.
using System;
using System.IO;
using System.Runtime.Serialization.Formatters.Binary;

namespace Microsoft.Synchronization.Data
{
    [Serializable]
    public class SyncAnchor
    {
        public SyncAnchor() { }
        public SyncAnchor(byte[] anchor) { Anchor = anchor; }

        public byte[] Anchor { get; set; }

        public bool IsNull { get { return Anchor == null || Anchor.Length == 0; } }

        /// <summary>Anchor holding the serialised value, or a null anchor for null/DBNull.</summary>
        public static SyncAnchor FromValue(object value)
        {
            if (value == null || value is DBNull) return new SyncAnchor();
            using (var ms = new MemoryStream())
            {
                new BinaryFormatter().Serialize(ms, value);
                return new SyncAnchor(ms.ToArray());
            }
        }

        /// <summary>The value inside a serialised anchor; DBNull for a null or unreadable anchor.</summary>
        public static object ToValue(SyncAnchor anchor)
        {
            if (anchor == null || anchor.IsNull) return DBNull.Value;
            try
            {
                using (var ms = new MemoryStream(anchor.Anchor))
                    return new BinaryFormatter().Deserialize(ms);
            }
            catch (System.Runtime.Serialization.SerializationException)
            {
                return DBNull.Value;
            }
        }
    }
}
