using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using WellaBex.DAL;

namespace WellaBex.DataLayer
{
    /// <summary>
    /// An extension table (e.g. Accounts_Ext) keyed by ExtKeyName (e.g. Ext_AccountId), with one
    /// worker per user-defined field; gives the SQL that creates the table, its indexes and the
    /// field list of its view. The view names the fields as the grid entities map them: texts
    /// ct00-ct99, numbers cn00-cn99, dates cd00-cd99, in List order; unused names are NULL.
    /// </summary>
    public class ExtensionTableInfo
    {
        public ExtensionTableInfo()
        {
            List = new List<ExtendedFieldInfoWorker>();
            Extra = new List<ExtendedFieldInfoWorker>();
        }

        /// <summary>
        /// The user-defined fields, each with a value column and a "_f" text column.
        /// </summary>
        public List<ExtendedFieldInfoWorker> List { get; private set; }

        /// <summary>
        /// Further fields kept under their own name, with a value column only.
        /// </summary>
        public List<ExtendedFieldInfoWorker> Extra { get; private set; }

        public string TableName { get; set; }

        public string ExtKeyName { get; set; }

        private const int AliasesPerKind = 100;
        private static readonly string[] AliasKinds = { "ct", "cn", "cd" };

        private string[] Aliases()
        {
            var used = new Dictionary<string, int>();
            return List.Select(w =>
            {
                string kind = w.FieldInfo.IsDate ? "cd" : w.FieldInfo.IsNumeric ? "cn" : "ct";
                int n;
                used.TryGetValue(kind, out n);
                used[kind] = n + 1;
                return kind + n.ToString("00");
            }).ToArray();
        }

        /// <summary>
        /// One mapping per worker: its view alias to its column, in List order.
        /// </summary>
        public FieldAliasMapping[] FieldAliasMappings
        {
            get
            {
                FieldAliasMapping[] res = new FieldAliasMapping[List.Count];
                string[] aliases = Aliases();
                for (int i = 0; i < List.Count; i++)
                {
                    ExtendedFieldInfoWorker w = List[i];
                    res[i] = new FieldAliasMapping
                    {
                        Alias = aliases[i],
                        FieldName = w.ColumnName,
                        Field = w.FieldInfo,
                        SqlDbFieldType = w.FieldType
                    };
                }
                return res;
            }
        }

        public string CreateTableSql
        {
            get
            {
                StringBuilder sb = new StringBuilder();
                sb.Append("create table ").Append(TableName).Append(" (").Append(ExtKeyName).Append(" uniqueidentifier not null primary key");
                foreach (ExtendedFieldInfoWorker w in List)
                {
                    foreach (string column in w.CreateFieldSql(true))
                        sb.Append(", ").Append(column);
                }
                foreach (ExtendedFieldInfoWorker w in Extra)
                {
                    foreach (string column in w.CreateFieldSql(false))
                        sb.Append(", ").Append(column);
                }
                sb.Append(")");
                return sb.ToString();
            }
        }

        public IEnumerable<string> CreateIndexesSql
        {
            get
            {
                List<string> res = new List<string>();
                foreach (ExtendedFieldInfoWorker w in List.Concat(Extra))
                {
                    string sql = w.CreateIndexSql;
                    if (!string.IsNullOrEmpty(sql))
                        res.Add(sql);
                }
                return res;
            }
        }

        /// <summary>
        /// A new builder each time: "T.ExtKey", "T.col as alias" per field, "NULL as alias" for each
        /// unused alias, then the extra columns, comma separated.
        /// </summary>
        public StringBuilder ViewFieldsSqlBuilder
        {
            get
            {
                StringBuilder sb = new StringBuilder();
                sb.Append(TableName).Append('.').Append(ExtKeyName);
                string[] aliases = Aliases();
                for (int i = 0; i < List.Count; i++)
                    sb.Append(',').Append(TableName).Append('.').Append(List[i].ColumnName).Append(" as ").Append(aliases[i]);
                foreach (string kind in AliasKinds)
                    for (int n = 0; n < AliasesPerKind; n++)
                        if (!aliases.Contains(kind + n.ToString("00")))
                            sb.Append(",NULL as ").Append(kind).Append(n.ToString("00"));
                foreach (ExtendedFieldInfoWorker w in Extra)
                    sb.Append(',').Append(TableName).Append('.').Append(w.ColumnName);
                return sb;
            }
        }
    }
}
