/*
 * Adds DataRow helpers that read a column as a string with a maximum length by delegating to
 * DataRowLogicBase; the ImportFieldInfo overload supplies both the name and the limit.
 */
#region

using System.Data;

#endregion

namespace WellaBex.BusinessLayer.Services.Importing
{
    public static class DataTableExtensions
    {

        public static string GetString(this DataRow row, string fieldName, int length)
        {
            var dataRowLogicBase = new DataRowLogicBase {DataRow = row};
            return dataRowLogicBase.GetString(fieldName, length);
        }

        public static string GetString(this DataRow row, ImportFieldInfo fieldInfo)
        {
            return row.GetString(fieldInfo.FieldName, fieldInfo.MaxLength);
        }
    }
}
