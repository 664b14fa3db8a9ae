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
    /// field list of its view. In the view field i is named ct&lt;i&gt;.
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

        /// <summary>
        /// One mapping per worker: alias ct&lt;i&gt; to its column, in List order.
        /// </summary>
        public FieldAliasMapping[] FieldAliasMappings
        {
            get
            {
                FieldAliasMapping[] res = new FieldAliasMapping[List.Count];
                for (int i = 0; i < List.Count; i++)
                {
                    ExtendedFieldInfoWorker w = List[i];
                    res[i] = new FieldAliasMapping
                    {
                        Alias = "ct" + i,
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
        /// A new builder each time: "T.ExtKey", "T.col as ct&lt;i&gt;" per field, then the extra
        /// columns, comma separated.
        /// </summary>
        public StringBuilder ViewFieldsSqlBuilder
        {
            get
            {
                StringBuilder sb = new StringBuilder();
                sb.Append(TableName).Append('.').Append(ExtKeyName);
                for (int i = 0; i < List.Count; i++)
                    sb.Append(',').Append(TableName).Append('.').Append(List[i].ColumnName).Append(" as ct").Append(i);
                foreach (ExtendedFieldInfoWorker w in Extra)
                    sb.Append(',').Append(TableName).Append('.').Append(w.ColumnName);
                return sb;
            }
        }
    }
}
