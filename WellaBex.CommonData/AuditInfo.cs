using System;
using System.Data;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Creation and last edit times of a record, in UTC.
    /// </summary>
    [Serializable]
    public class AuditInfo : IHasAuditInfo
    {
        public DateTime CreationDate { get; private set; }

        public DateTime LastEditDate { get; private set; }

        /// <summary>
        /// Reads the CreationDate and LastEditDate columns of the current row; a NULL reads as
        /// DateTime.MinValue.
        /// </summary>
        public static AuditInfo FromDataRecord(IDataRecord record)
        {
            if (record == null)
                throw new ArgumentNullException("record");
            return new AuditInfo
            {
                CreationDate = ReadUtc(record, "CreationDate"),
                LastEditDate = ReadUtc(record, "LastEditDate"),
            };
        }

        private static DateTime ReadUtc(IDataRecord record, string column)
        {
            int ordinal = record.GetOrdinal(column);
            if (record.IsDBNull(ordinal))
                return DateTime.MinValue;
            return DateTime.SpecifyKind(record.GetDateTime(ordinal), DateTimeKind.Utc);
        }
    }
}
