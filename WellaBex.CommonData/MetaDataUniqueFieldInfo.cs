using System;

namespace WellaBex.CommonData
{
    /// <summary>
    /// A unique key of a table: the stored unique field (the first one given), built from the core
    /// field (the second), a separator and a suffix. Further fields only widen the key. The
    /// suffix gets the room the unique field leaves after the core field and the separator.
    /// </summary>
    public class MetaDataUniqueFieldInfo
    {
        private readonly MetaDataFieldInfo uniqueField;
        private readonly MetaDataFieldInfo coreField;
        private string suffixSeparator = "";

        public MetaDataUniqueFieldInfo(params MetaDataFieldInfo[] fields)
        {
            if (fields == null || fields.Length == 0 || fields[0] == null)
                throw new ArgumentException("The unique field is required.", "fields");
            uniqueField = fields[0];
            coreField = fields.Length > 1 ? fields[1] : null;
        }

        public string UniqueFieldName
        {
            get { return uniqueField.FieldName; }
        }

        public int UniqueFieldNameLength
        {
            get { return uniqueField.MaxLength; }
        }

        /// <summary>
        /// 0 when the key has no core field.
        /// </summary>
        public int CoreFieldLength
        {
            get { return coreField == null ? 0 : coreField.MaxLength; }
        }

        public string SuffixSeparator
        {
            get { return suffixSeparator; }
            set { suffixSeparator = value ?? ""; }
        }

        /// <summary>
        /// For accounts 64 - 48 - 1 = 15, the length of the branch name; 0 without a core field.
        /// </summary>
        public int SuffixLength
        {
            get
            {
                if (CoreFieldLength <= 0)
                    return 0;
                return Math.Max(0, UniqueFieldNameLength - CoreFieldLength - SuffixSeparator.Length);
            }
        }
    }
}
