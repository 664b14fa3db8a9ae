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

        /// <summary>
        /// Maps a server data type name (UserDefinedFields.DataType) to a field type. A
        /// "Dependent" suffix is ignored; an unknown name counts as numeric.
        /// </summary>
        public static DatabaseFieldTypes GetDatabaseFieldType(string legacyDataType)
        {
            if (legacyDataType.EndsWith("Dependent"))
                legacyDataType = legacyDataType.Substring(0, legacyDataType.Length - "Dependent".Length);
            switch (legacyDataType)
            {
                case "Text":
                case "DropDown":
                    return DatabaseFieldTypes.Text;
                case "DropDownMultiSelect":
                    return DatabaseFieldTypes.DropDownMultiSelect;
                case "DateTime":
                    return DatabaseFieldTypes.DateTime;
                case "Percent":
                    return DatabaseFieldTypes.Percentage;
                case "Currency":
                    return DatabaseFieldTypes.Currency;
                case "HierarchicalMultiSelect":
                case "GuidMultiLine":
                    return DatabaseFieldTypes.HierarchicalMultiSelect;
                case "ForeignID":
                    return DatabaseFieldTypes.ForeignId;
                case "Link":
                    return DatabaseFieldTypes.Link;
                case "Integer":
                    return DatabaseFieldTypes.WholeNumber;
                default:
                    return DatabaseFieldTypes.Numeric;
            }
        }
    }
}
