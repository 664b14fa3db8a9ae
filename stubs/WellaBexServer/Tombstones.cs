// Stand-in for the WellaBex server database's delete triggers: the server's tables keep a dbo.T_Tombstone (keys and
// DeletionDate) that each delete fills, and 023's server adapters read the deletes for the other clients from it. The
// SQL Server stand-in runs no triggers, so the stand-in writes the tombstone for each delete that ApplyChanges applied.
using System.Collections.Generic;
using System.Data;
using System.Linq;

namespace WellaBex.ServerStandIn
{
    static class Tombstones
    {
        /// <summary>For each deleted row of the uploaded tables that has a tombstone table, a tombstone when the server's
        /// row is gone (in the transaction that applied the changes).</summary>
        public static void Write(IDbConnection cn, IDbTransaction tx, DataSet uploaded)
        {
            foreach (DataTable t in uploaded.Tables)
            {
                var deleted = t.Rows.Cast<DataRow>().Where(r => r.RowState == DataRowState.Deleted).ToList();
                if (deleted.Count == 0) continue;
                var keys = Columns(cn, tx, t.TableName + "_Tombstone").Where(k => k != "DeletionDate" && t.Columns.Contains(k)).ToList();
                if (keys.Count == 0) continue;
                string match = string.Join(" AND ", keys.Select((k, i) => "[" + k + "] = @k" + i));
                foreach (var row in deleted)
                    using (var cmd = cn.CreateCommand())
                    {
                        cmd.Transaction = tx;
                        cmd.CommandText = "IF NOT EXISTS (SELECT 1 FROM [" + t.TableName + "] WHERE " + match + ") AND NOT EXISTS (SELECT 1 FROM [" + t.TableName + "_Tombstone] WHERE " + match + ") " +
                            "INSERT INTO [" + t.TableName + "_Tombstone] (" + string.Join(", ", keys.Select(k => "[" + k + "]")) + ", [DeletionDate]) VALUES (" +
                            string.Join(", ", keys.Select((k, i) => "@k" + i)) + ", GETUTCDATE())";
                        for (int i = 0; i < keys.Count; i++)
                        {
                            var p = cmd.CreateParameter();
                            p.ParameterName = "@k" + i;
                            p.Value = row[keys[i], DataRowVersion.Original];
                            cmd.Parameters.Add(p);
                        }
                        cmd.ExecuteNonQuery();
                    }
            }
        }

        static List<string> Columns(IDbConnection cn, IDbTransaction tx, string table)
        {
            var r = new List<string>();
            using (var cmd = cn.CreateCommand())
            {
                cmd.Transaction = tx;
                cmd.CommandText = "SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS WHERE TABLE_NAME = @t";
                var p = cmd.CreateParameter();
                p.ParameterName = "@t";
                p.Value = table;
                cmd.Parameters.Add(p);
                using (var rd = cmd.ExecuteReader()) while (rd.Read()) r.Add(rd.GetString(0));
            }
            return r;
        }
    }
}
