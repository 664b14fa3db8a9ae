/*
 * Reads typed values from the DataRow property by column name or index, for import code. Each
 * getter taking a column name returns null for an empty name, a missing column or a database null.
 * Dates and decimals are parsed with the current culture, and parse failures are logged and give
 * null. Strings all go through one trimming path that cuts them to a maximum length and first
 * calls the OnTruncating hook, which subclasses can override. DataRow must be set before any
 * getter is called.
 */
using System;
using System.Data;

namespace WellaBex.BusinessLayer.Services.Importing
{
    public class DataRowLogicBase
    {
        /// <summary>
        /// A date that parses but fails the date check of the field value converter service also
        /// gives null, and nothing is logged for it.
        /// </summary>
        public DateTime? GetDate(string index)
        {
            if (String.IsNullOrEmpty(index))
                return null;

            DataRow row = DataRow;

            if (row.Table.Columns.Contains(index) == false)
                return null;

            if (row.IsNull(index))
                return null;

            try
            {
                DateTime d = Convert.ToDateTime(row[index], System.Globalization.CultureInfo.CurrentCulture);
                if (IsValidCrmDate(d))
                    return d;
            }
            catch(Exception ex)
            {
                GCF.LogService.Log(ex, "");
            }

            return null;
        }

        private static bool IsValidCrmDate(DateTime d)
        {
            return GCF.ServiceMap.GetService<WellaBex.Services.IFieldValueConverterService>().IsValidDate(d);
        }

        public DataRow DataRow { get; set; }

        /// <summary>
        /// The column-exists flag is dropped, so a missing column and a null value both give null
        /// here.
        /// </summary>
        public string GetString(string index, int maxLength)
        {
            bool unused;
            return GetString(index, maxLength, out unused);
        }

        public decimal? GetDec(string index)
        {
            if (String.IsNullOrEmpty(index))
                return null;

            DataRow row = DataRow;

            if (row.Table.Columns.Contains(index) == false)
                return null;

            if (row.IsNull(index))
                return null;

            try
            {
                return Convert.ToDecimal(row[index], System.Globalization.CultureInfo.CurrentCulture);
            }
            catch(Exception ex)
            {
                GCF.LogService.Log(ex, "");
            }

            return null;
        }

        /// <summary>
        /// fieldExists lets callers tell a missing column from one holding null or a non-string
        /// value; it is false for an empty name.
        /// </summary>
        public string GetString(string index, int maxLength, out bool fieldExists)
        {
            if (String.IsNullOrEmpty(index))
            {
                fieldExists = false;
                    return null;
            }

            DataRow row = DataRow;

            fieldExists = row.Table.Columns.Contains(index);
            if (fieldExists == false || row.IsNull(index))
                return null;

            return GetString(row[index], maxLength);
        }

        /// <summary>
        /// No database null check is needed here, because DBNull is not a string and
        /// GetString(object) returns null for it.
        /// </summary>
        public string GetString(DataColumn column, int maxLength)
        {
            return GetString(DataRow[column], maxLength);
        }

        public string GetString(int index, int maxLength)
        {
            if (DataRow.IsNull(index))
                return null;

            return GetString(DataRow[index], maxLength);
        }

        /// <summary>
        /// Receives the trimmed value before it is cut; the base implementation does nothing.
        /// </summary>
        protected virtual void OnTruncating(string value, int maxLength)
        {

        }

        /// <summary>
        /// Unlike GetStringValueInternal, a null input stays null instead of becoming an empty
        /// string.
        /// </summary>
        public string GetStringValue(string value, int maxLength)
        {
            if (value == null)
                return null;

            return GetStringValueInternal(value, maxLength);
        }

        protected string GetStringValueInternal(string value, int maxLength)
        {
            value = (value ?? "").Trim();

            // A maxLength of zero or less means no limit. For example, "  ab cdef " with maxLength
            // 3 trims to "ab cdef", which is cut to "ab " and trimmed to "ab".
            if (maxLength > 0 && value.Length > maxLength)
            {
                OnTruncating(value, maxLength);
                return value.Substring(0, maxLength).TrimEnd();
            }

            return value;
        }

        /// <summary>
        /// Converts the string value to a suitable value for saving to SQL server, trims the resulting string 
        /// to the specified lenth. Returns null if value parameter is not of type string.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <param name="maxLength">Length of the max.</param>
        /// <returns></returns>
        /// <remarks>
        /// The primary use for this method is for custom fields.
        /// </remarks>
        protected string GetString(object value, int maxLength)
        {
            // Only actual strings are kept; numbers, dates and DBNull give null rather than their
            // text.
            if (value is String && value != null)
                return GetStringValueInternal(Convert.ToString(value, System.Globalization.CultureInfo.CurrentCulture), maxLength);

            return null;
        }
    }
}
