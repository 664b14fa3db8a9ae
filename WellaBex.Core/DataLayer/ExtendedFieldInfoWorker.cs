using System;
using System.Collections.Generic;
using WellaBex.DAL;

namespace WellaBex.DataLayer
{
    /// <summary>
    /// Builds the SQL for one user-defined field of an extension table (Accounts_Ext, ...). The
    /// column is prefix + "_" + FieldInfo.Name (e.g. Ext_0a1b...), and its formatted text goes in
    /// a second column of the same name plus "_f".
    /// </summary>
    public class ExtendedFieldInfoWorker
    {
        public ExtendedFieldInfoWorker(IDbEngineInfo engine, string tableName, string prefix, DatabaseFieldInfo fieldInfo)
        {
            if (fieldInfo == null)
                throw new ArgumentNullException("fieldInfo");
            if (string.IsNullOrEmpty(tableName))
                throw new ArgumentNullException("tableName");
            Engine = engine;
            TableName = tableName;
            FieldInfo = fieldInfo;
            ColumnName = string.IsNullOrEmpty(prefix) ? fieldInfo.Name : prefix + "_" + fieldInfo.Name;
        }

        public IDbEngineInfo Engine { get; private set; }
        public string TableName { get; private set; }
        public DatabaseFieldInfo FieldInfo { get; private set; }
        public string ColumnName { get; private set; }

        /// <summary>
        /// SQL type of the value column.
        /// </summary>
        public string FieldType
        {
            get
            {
                switch (FieldInfo.FieldType)
                {
                    // Bit is a 0/1 int column: script.sql makes Contacts_Ext.SyncToOutlook (a Bit field) int, and the
                    // ContactsView grid entity reads it as int.
                    case DatabaseFieldTypes.WholeNumber:
                    case DatabaseFieldTypes.Int32:
                    case DatabaseFieldTypes.Bit:
                        return "int";
                    case DatabaseFieldTypes.Currency:
                    case DatabaseFieldTypes.FtMoney:
                        return "money";
                    case DatabaseFieldTypes.Boolean:
                        return "bit";
                    case DatabaseFieldTypes.ForeignId:
                        return "uniqueidentifier";
                }
                if (FieldInfo.IsNumeric)
                    return "float";
                if (FieldInfo.IsDate)
                    return "datetime";
                return "nvarchar(max)";
            }
        }

        /// <summary>
        /// Column definitions for CREATE TABLE / ALTER TABLE ADD: the value column, then with
        /// includeFormatField the "_f" text column.
        /// </summary>
        public List<string> CreateFieldSql(bool includeFormatField)
        {
            List<string> res = new List<string>();
            res.Add(ColumnName + " " + FieldType + " null");
            if (includeFormatField)
                res.Add(ColumnName + "_f nvarchar(max) null");
            return res;
        }

        /// <summary>
        /// CREATE INDEX on the value column; empty for nvarchar(max) columns, which SQL Server
        /// cannot index.
        /// </summary>
        public string CreateIndexSql
        {
            get
            {
                if (FieldType == "nvarchar(max)")
                    return string.Empty;
                return string.Format("create index IX_{0}_{1} on {0} ({1})", TableName, ColumnName);
            }
        }
    }
}
