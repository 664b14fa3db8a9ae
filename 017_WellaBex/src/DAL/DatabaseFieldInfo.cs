using System;

namespace WellaBex.DAL
{
    /// <summary>
    /// One field of a local table as the grids and snapshots see it.
    /// </summary>
    [Serializable]
    public class DatabaseFieldInfo
    {
        public Guid Id { get; set; }
        public string Name { get; set; }
        public string Caption { get; set; }
        public DatabaseFieldTypes FieldType { get; set; }
        public string Format { get; set; }

        public bool IsNumeric
        {
            get { return FieldType.IsNumeric(); }
        }

        public bool IsDate
        {
            get { return FieldType.IsDate(); }
        }
    }
}
