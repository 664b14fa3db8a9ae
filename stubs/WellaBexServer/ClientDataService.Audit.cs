// Stand-in for the WellaBex server's audit: each row that ApplyChanges applies is logged (table, record, user, time,
// operation) in the server database's folder, and GetAuditChangesForObject / SearchAuditChanges answer from that log.
using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.IO;
using System.Linq;
using Microsoft.Synchronization.Data;
using WellaBex.Wcf.ServiceContracts;

namespace WellaBex.ServerStandIn
{
    sealed class AuditEntry
    {
        public DateTime Time;
        public Guid RecordId, UserId;
        public string UserName, Table, Text;
        public AuditOperation Operation;

        public string Line
        {
            get
            {
                return string.Join("\t", Time.ToString("o", CultureInfo.InvariantCulture), RecordId, UserId, UserName, Table, (int)Operation, Text.Replace('\t', ' ').Replace('\r', ' ').Replace('\n', ' '));
            }
        }

        public static AuditEntry Parse(string line)
        {
            var f = line.Split('\t');
            if (f.Length < 7) return null;
            return new AuditEntry
            {
                Time = DateTime.Parse(f[0], CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind),
                RecordId = new Guid(f[1]), UserId = new Guid(f[2]), UserName = f[3], Table = f[4],
                Operation = (AuditOperation)int.Parse(f[5], CultureInfo.InvariantCulture), Text = f[6]
            };
        }

        /// <summary>What the client's audit grid shows for the change.</summary>
        public AuditObjectData ToData()
        {
            return new AuditObjectData
            {
                Data = string.Format(CultureInfo.InvariantCulture, "{0:yyyy-MM-dd HH:mm:ss} UTC; {1}; {2} {3} {4}; {5}", Time, UserName, Operation, Table, RecordId, Text)
            };
        }
    }

    static class AuditLog
    {
        static readonly object sync = new object();

        static string FileOf(string database)
        {
            var d = Path.Combine(Options.Current.DataDir, "Server_" + database);
            Directory.CreateDirectory(d);
            return Path.Combine(d, "audit.txt");
        }

        /// <summary>The changed rows of the upload, before they are applied.</summary>
        public static List<AuditEntry> Collect(Caller c, DataSet ds)
        {
            var list = new List<AuditEntry>();
            if (ds == null) return list;
            foreach (DataTable t in ds.Tables)
                foreach (DataRow r in t.Rows)
                {
                    if (r.RowState != DataRowState.Added && r.RowState != DataRowState.Modified && r.RowState != DataRowState.Deleted) continue;
                    var version = r.RowState == DataRowState.Deleted ? DataRowVersion.Original : DataRowVersion.Current;
                    var key = t.Columns.Count > 0 ? r[0, version] : null;
                    var values = t.Columns.Cast<DataColumn>().Skip(1)
                        .Where(col => !(r[col, version] is DBNull) && !(r[col, version] is byte[]))
                        .Select(col => col.ColumnName + "=" + Convert.ToString(r[col, version], CultureInfo.InvariantCulture));
                    list.Add(new AuditEntry
                    {
                        Time = DateTime.UtcNow, RecordId = key is Guid ? (Guid)key : Guid.Empty, UserId = c.UserId, UserName = c.UserName, Table = t.TableName,
                        Operation = r.RowState == DataRowState.Added ? AuditOperation.Insert : r.RowState == DataRowState.Modified ? AuditOperation.Update : AuditOperation.Delete,
                        Text = string.Join(", ", values)
                    });
                }
            return list;
        }

        /// <summary>Logs the collected changes of the tables that had no failed change.</summary>
        public static void Add(Caller c, List<AuditEntry> entries, SyncContext result)
        {
            var failed = new HashSet<string>(StringComparer.OrdinalIgnoreCase);
            if (result != null && result.GroupProgress != null)
                foreach (var tp in result.GroupProgress.TablesProgress)
                    if (tp.ChangesFailed > 0) failed.Add(tp.TableName);
            var lines = entries.Where(e => !failed.Contains(e.Table)).Select(e => e.Line).ToArray();
            if (lines.Length == 0) return;
            lock (sync) File.AppendAllLines(FileOf(c.Database), lines);
        }

        public static IEnumerable<AuditEntry> Read(string database)
        {
            var f = FileOf(database);
            string[] lines;
            lock (sync) lines = File.Exists(f) ? File.ReadAllLines(f) : new string[0];
            return lines.Select(AuditEntry.Parse).Where(e => e != null);
        }
    }

    public partial class ClientDataService
    {
        /// <summary>A partial match of the search text, '*' standing for any text (as the search form says).</summary>
        static bool Matches(string text, string search)
        {
            var pattern = string.Join(".*", search.Split('*').Select(System.Text.RegularExpressions.Regex.Escape));
            return System.Text.RegularExpressions.Regex.IsMatch(text, pattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase);
        }

        public AuditObjectData[] GetAuditChangesForObject(Guid[] ids, Guid[] typesOfChanges, Guid[] userIds, Guid[] deviceIds, DateTime? dateMin, DateTime? dateMax)
        {
            var c = Caller.Require();
            return AuditLog.Read(c.Database)
                .Where(e => ids == null || ids.Length == 0 || ids.Contains(e.RecordId))
                .Where(e => userIds == null || userIds.Length == 0 || userIds.Contains(e.UserId))
                .Where(e => (dateMin == null || e.Time >= dateMin.Value.ToUniversalTime()) && (dateMax == null || e.Time <= dateMax.Value.ToUniversalTime()))
                .OrderByDescending(e => e.Time).Select(e => e.ToData()).ToArray();
        }

        public AuditObjectResponse SearchAuditChanges(AuditObjectRequest request, PagingInfo pagingInfo, QueryFlags queryFlags)
        {
            var c = Caller.Require();
            request = request ?? new AuditObjectRequest();
            var found = AuditLog.Read(c.Database)
                .Where(e => request.Ids == null || request.Ids.Length == 0 || request.Ids.Contains(e.RecordId))
                .Where(e => string.IsNullOrEmpty(request.SearchData) || Matches(e.ToData().Data, request.SearchData))
                .Where(e => string.IsNullOrEmpty(request.FilterDescription) || e.Table.IndexOf(request.FilterDescription, StringComparison.OrdinalIgnoreCase) >= 0
                    || e.Operation.ToString().IndexOf(request.FilterDescription, StringComparison.OrdinalIgnoreCase) >= 0)
                .Where(e => (request.DateMin == null || e.Time >= request.DateMin.Value.Date.ToUniversalTime())
                    && (request.DateMax == null || e.Time < request.DateMax.Value.Date.AddDays(1).ToUniversalTime()))
                .OrderByDescending(e => e.Time).ToList();
            int length = pagingInfo.Length > 0 ? pagingInfo.Length : 50;
            int start = Math.Max(0, Math.Min(pagingInfo.StartRecord, Math.Max(0, found.Count - 1)));
            var page = found.Skip(start).Take(length).Select(e => e.ToData()).ToArray();
            return new AuditObjectResponse
            {
                ResponseData = page,
                TotalRecordCount = found.Count,
                PagingInfo = new PagingInfo { StartRecord = start, Length = page.Length }
            };
        }
    }
}
