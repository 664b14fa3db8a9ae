using System;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Ids of stored options that are read by field id.
    /// </summary>
    public static class ObjectFieldID
    {
        /// <summary>
        /// Bit option: reports are kept centrally (read and written by ConnectionManager).
        /// </summary>
        public static readonly Guid OptionCentralReports = new Guid("6B0E3C5A-8F41-4D7E-9C2B-3A5D1E7F9042");
    }
}
