using System;
using WellaBex.DAL;

namespace WellaBex.DataLayer
{
    /// <summary>
    /// One extension table field with the value to write: DataValue is the typed value,
    /// LegacyValue its text form.
    /// </summary>
    [Serializable]
    public class DatabaseFieldAndValue
    {
        public DatabaseFieldInfo FieldInfo { get; set; }
        public object DataValue { get; set; }
        public string LegacyValue { get; set; }
    }
}
