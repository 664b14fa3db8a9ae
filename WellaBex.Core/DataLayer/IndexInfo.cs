namespace WellaBex.DataLayer
{
    /// <summary>
    /// An representation of a database index.
    /// </summary>
    public struct IndexInfo
    {
        public string IndexName { get; set; }
        public string TableName { get; set; }
        public bool IsUnique { get; set; }
        /// <summary>
        /// Columns holds all indexed columns in one string rather than a list.
        /// </summary>
        public string Columns { get; set; }
    }
}
