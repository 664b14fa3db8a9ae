using System;
using System.Collections.Generic;
using WellaBex.CommonData.DataValidation;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Storage and validation metadata of one table.
    /// </summary>
    public class MetaDataTableInfo
    {
        private readonly List<IDataValidator> dataValidators = new List<IDataValidator>();

        public string TableName { get; set; }

        public Guid ObjectTypeId { get; set; }

        public MetaDataFieldInfo[] Fields { get; set; }

        public MetaDataUniqueFieldInfo[] UniqueFields { get; set; }

        public int MaxCustomFieldLength { get; set; }

        /// <summary>
        /// Whole-object validators, run in the order they were added.
        /// </summary>
        public List<IDataValidator> DataValidators
        {
            get { return dataValidators; }
        }

        /// <summary>
        /// The field with the given name; null when there is none.
        /// </summary>
        public MetaDataFieldInfo GetField(string fieldName)
        {
            if (Fields != null)
                foreach (MetaDataFieldInfo field in Fields)
                    if (field != null && field.FieldName == fieldName)
                        return field;
            return null;
        }
    }
}
