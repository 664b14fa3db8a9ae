// Stand-in for the WellaBex server's client data service (IClientDataService): log-on and synchronization. The sync
// payloads are the client's own form (WcfSyncWrapper): a SyncData / SyncSchema / SyncContext / SyncServerInfo written
// with XmlSerializer and gzipped by WellaBex.Wcf.GZipHelper; the work is done by 023's
// ClarityDataCacheServerSyncProvider over the server database. Attachments, files and audit: ClientDataService.Files.cs
// and ClientDataService.Audit.cs.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.IO;
using System.Linq;
using System.ServiceModel;
using System.Xml.Serialization;
using Microsoft.Synchronization.Data;
using WellaBex.Synchronization;
using WellaBex.Wcf;
using WellaBex.Wcf.ServiceContracts;

namespace WellaBex.ServerStandIn
{
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.PerCall, ConcurrencyMode = ConcurrencyMode.Multiple, IncludeExceptionDetailInFaults = true)]
    public partial class ClientDataService : IClientDataService
    {
        // chunks sent ahead with PreUploadChunk, per client, for the next sync call that comes without data
        static readonly Dictionary<string, MemoryStream> preUploaded = new Dictionary<string, MemoryStream>();

        static string ClientKey(Caller c) { return c.Database + "|" + c.UserName + "|" + c.LocalId; }

        public LoginResult ServiceLogin2()
        {
            LoginResult r;
            Caller.FromHeaders(out r);
            return r;
        }

        public LoginResult Login2() { return ServiceLogin2(); }

        public bool Login() { return ServiceLogin2().Success; }

        public Guid GetDbuid()
        {
            var c = Caller.Require();
            return ServerDatabases.Get(c.Database).Uid;
        }

        public void SetCompressionMode(CompressionMode mode) { Caller.Require(); }

        public void PreUploadChunk(byte[] data)
        {
            var key = ClientKey(Caller.Require());
            lock (preUploaded)
            {
                MemoryStream ms;
                if (!preUploaded.TryGetValue(key, out ms)) preUploaded[key] = ms = new MemoryStream();
                ms.Write(data, 0, data.Length);
            }
        }

        public int GetChunkedBufferLength() { Caller.Require(); return 0; }

        public byte[] GetChunkFromBuffer() { Caller.Require(); return null; }

        static T Read<T>(Caller c, byte[] data)
        {
            Stream s;
            if (data != null) s = new MemoryStream(data);
            else
                lock (preUploaded)
                {
                    MemoryStream ms;
                    string key = ClientKey(c);
                    if (!preUploaded.TryGetValue(key, out ms)) throw new FaultException("No data was sent.");
                    preUploaded.Remove(key);
                    ms.Position = 0;
                    s = ms;
                }
            using (s)
                return (T)GZipHelper.Decompress(s, new XmlSerializer(typeof(T)), ArchiveCompressionMode.DotNetGZip);
        }

        static byte[] Write<T>(T value)
        {
            using (var hs = GZipHelper.CompressHybrid(value, new XmlSerializer(typeof(T)), ArchiveCompressionMode.DotNetGZip, 0))
                return hs.ToArray();
        }

        static TResult WithProvider<TResult>(Caller c, Func<ClarityDataCacheServerSyncProvider, TResult> work)
        {
            var db = ServerDatabases.Get(c.Database);
            lock (db.Lock)
                using (var p = new ClarityDataCacheServerSyncProvider(db.ConnectionString))
                    return work(p);
        }

        public byte[] GetServerInfo(byte[] syncData)
        {
            var c = Caller.Require();
            var d = Read<SyncData>(c, syncData);
            return Write(WithProvider(c, p => p.GetServerInfo(d.SyncSession)));
        }

        public byte[] GetSchema(List<string> tableNames, byte[] syncData)
        {
            var c = Caller.Require();
            var d = Read<SyncData>(c, syncData);
            return Write(WithProvider(c, p => p.GetSchema(new Collection<string>(tableNames), d.SyncSession)));
        }

        public byte[] GetChanges(byte[] syncData)
        {
            var c = Caller.Require();
            var d = Read<SyncData>(c, syncData);
            return Write(WithProvider(c, p =>
            {
                p.PrepareGroupMetadata(d.GroupMetadata, null);
                MoveBackAnchors(c, d.GroupMetadata);
                return p.GetChanges(d.GroupMetadata, d.SyncSession);
            }));
        }

        public byte[] ApplyChanges(byte[] syncData)
        {
            var c = Caller.Require();
            var d = Read<SyncData>(c, syncData);
            return Write(WithProvider(c, p =>
            {
                p.PrepareGroupMetadata(d.GroupMetadata, d.DataSet);
                var changes = AuditLog.Collect(c, d.DataSet);
                NoteArrivals(c, d.DataSet);
                p.ChangesApplied += (s, e) => Tombstones.Write(e.Connection, e.Transaction, d.DataSet);
                var result = p.ApplyChanges(d.GroupMetadata, d.DataSet, d.SyncSession);
                AuditLog.Add(c, changes, result);
                return result;
            }));
        }

        // Rows keep the client's dates, and the changes a client gets are chosen by those dates between its anchors: a row
        // that reaches the server after another client's last anchor, dated before it, would never go down to that client.
        // So the stand-in keeps, per server database and table, when uploaded rows arrived and their dates, and moves a
        // client's last anchor back before the oldest date of the rows that arrived since.
        static readonly List<Tuple<string, string, DateTime, DateTime>> arrivals = new List<Tuple<string, string, DateTime, DateTime>>();

        static void NoteArrivals(Caller c, DataSet ds)
        {
            if (ds == null) return;
            var now = DateTime.UtcNow;
            lock (arrivals)
                foreach (DataTable t in ds.Tables)
                    foreach (DataRow r in t.Rows)
                        if (r.RowState == DataRowState.Added || r.RowState == DataRowState.Modified)
                            foreach (var col in new[] { "CreationDate", "LastEditDate" })
                                if (t.Columns.Contains(col) && r[col] is DateTime)
                                    arrivals.Add(Tuple.Create(c.Database, t.TableName, now, (DateTime)r[col]));
        }

        static void MoveBackAnchors(Caller c, SyncGroupMetadata group)
        {
            foreach (var tm in group.TablesMetadata)
            {
                var last = SyncAnchor.ToValue(tm.LastReceivedAnchor);
                if (!(last is DateTime)) continue;
                DateTime? oldest;
                lock (arrivals)
                    oldest = arrivals.Where(a => a.Item1 == c.Database && a.Item2 == tm.TableName && a.Item3 > (DateTime)last).Select(a => (DateTime?)a.Item4).Min();
                if (oldest <= (DateTime)last) tm.LastReceivedAnchor = SyncAnchor.FromValue(oldest.Value.AddSeconds(-1));
            }
        }

        public byte[] RequestData(DataRequest[] tables, IndirectDataRequest[] sourceTables)
        {
            Caller.Require();
            throw new FaultException("RequestData is not served by this server.");
        }

        /// <summary>No map service here: every object is "not found".</summary>
        public GeocodingResponse[] GetGeocodingInfo(GeocodingRequest[] request)
        {
            Caller.Require();
            var result = new List<GeocodingResponse>();
            if (request != null)
                foreach (var q in request)
                    result.Add(new GeocodingResponse { ObjectId = q.ObjectID, Success = false, ErrorMessages = new[] { "Address not found." } });
            return result.ToArray();
        }
    }
}
