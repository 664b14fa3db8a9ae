// Stand-in for Microsoft.Synchronization.Data.SyncSchema, SyncSchemaTable and SyncSchemaColumn
// (Sync Services for ADO.NET): the server's table definitions as a DataSet, with a column view.
using System;
using System.Data;

namespace Microsoft.Synchronization.Data
{
    [Serializable]
    public class SyncSchema
    {
        public SyncSchema() { SchemaDataSet = new DataSet(); }
        public SyncSchema(DataSet schemaDataSet) { SchemaDataSet = schemaDataSet; }

        public DataSet SchemaDataSet { get; set; }

        public SyncSchemaTable Tables(string tableName)
        {
            var t = SchemaDataSet.Tables[tableName];
            return t == null ? null : new SyncSchemaTable(t);
        }
    }

    public class SyncSchemaTable
    {
        private readonly DataTable table;
        internal SyncSchemaTable(DataTable table) { this.table = table; }

        public SyncSchemaColumn Columns(string columnName)
        {
            var c = table.Columns[columnName];
            return c == null ? null : new SyncSchemaColumn(c);
        }
    }

    /// <summary>A column of the schema; ProviderDataType, DefaultValue (SQL text), NumericPrecision and NumericScale come
    /// from the column's extended properties of those names when the server put them there.</summary>
    public class SyncSchemaColumn
    {
        private readonly DataColumn column;
        internal SyncSchemaColumn(DataColumn column) { this.column = column; }

        public string ColumnName { get { return column.ColumnName; } }
        public bool AutoIncrement { get { return column.AutoIncrement; } }
        public long AutoIncrementSeed { get { return column.AutoIncrementSeed; } }
        public long AutoIncrementStep { get { return column.AutoIncrementStep; } }
        public string DefaultValue { get { return column.ExtendedProperties["DefaultValue"] as string; } }
        public int MaxLength { get { return column.MaxLength; } }
        public string ProviderDataType { get { return column.ExtendedProperties["ProviderDataType"] as string; } }
        public int NumericPrecision { get { return Convert.ToInt32(column.ExtendedProperties["NumericPrecision"] ?? 0); } }
        public int NumericScale { get { return Convert.ToInt32(column.ExtendedProperties["NumericScale"] ?? 0); } }
    }
}
