/*
 * Flag tests on DatabaseFieldTypes, plus serializable structs that map column aliases to field
 * names with their SQL type and character size, and group those mappings by table.
 */
using System;

namespace WellaBex.DAL
{
    public static class DatabaseFieldTypesExtensions
    {
        public static bool IsNumeric(this DatabaseFieldTypes databaseType)
        {
            // True only when every bit of Numeric is set; extra flags in the value do not prevent
            // a match.
            return ((databaseType & DatabaseFieldTypes.Numeric) == DatabaseFieldTypes.Numeric);
        }

        public static bool IsDate(this DatabaseFieldTypes databaseType)
        {
            return ((databaseType & DatabaseFieldTypes.DateTime) == DatabaseFieldTypes.DateTime);
        }
    }

    [Serializable()]
    public struct FieldAliasMapping
    {
        public string Alias { get; set; }
        public string FieldName { get; set; }
        public DatabaseFieldInfo Field { get; set; }
        public string SqlDbFieldType { get; set; }
        public int SqlDbFieldCharacterSize { get; set; }
    }

    [Serializable()]
    public struct LocalDatabaseTable
    {
        public string TableName { get; set; }
        public FieldAliasMapping[] Fields { get; set; }

        public bool HasFields
        {
            get
            {
                // False for both a null and an empty Fields array.
                return (this.Fields != null && this.Fields.Length > 0);
            }
        }
    }
}
