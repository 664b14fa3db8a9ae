using System.Collections.Generic;
using WellaBex.CommonData.DataValidation;
using WellaBex.DAL;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Metadata for one field: its name, maximum length, type and the validators applied to its
    /// names.
    /// </summary>
    public class MetaDataFieldInfo
    {
        /// <summary>
        /// Gets or sets the name of the field.
        /// </summary>
        /// <value>The name of the field.</value>
        public string FieldName { get; set; }

        /// <summary>
        /// Gets or sets the maximum length.
        /// </summary>
        /// <value>The maximum length.</value>
        public int MaxLength{ get; set; }

        /// <summary>
        /// The validator list is created once and never replaced, so callers add validators to it
        /// rather than assigning a new list.
        /// </summary>
        readonly List<INameValidator> nameValidators = new List<INameValidator>();

        /// <summary>
        /// Gets the name validators.
        /// </summary>
        /// <value>The name validators.</value>
        public List<INameValidator> NameValidators
        {
            get { return nameValidators; }
        }

        /// <summary>
        /// Fields default to Text unless a type is set.
        /// </summary>
        DatabaseFieldTypes fieldType = DatabaseFieldTypes.Text;

        /// <summary>
        /// Gets or sets the type of the field.
        /// </summary>
        /// <value>The type of the field.</value>
        public DatabaseFieldTypes FieldType
        {
            get { return fieldType; }
            set { fieldType = value; }
        }
    }
}
