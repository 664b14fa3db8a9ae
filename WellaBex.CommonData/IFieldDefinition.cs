using System;
using System.Collections.Generic;
using WellaBex.DAL;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Interface of field definitions.
    /// </summary>
    public interface IFieldDefinition
    {
        /// <summary>
        /// Used for localization.
        /// </summary>
        string GetCaption(int captionId);
        
        // Methods concerned with user defined fields.
        /// <summary>
        /// Get all the user defined fields of an object.
        /// </summary>
        /// <param name="typeId">Typeid of the object.</param>
        IEnumerable<DatabaseFieldInfo> GetCustomFields(ObjectTypeID typeId);
        /// <summary>
        /// Get the ids of all the deleted fields of an object.
        /// </summary>
        /// <param name="typeId">Typeid of the object.</param>
        IEnumerable<Guid> GetDeletedFieldIds(ObjectTypeID typeId);
        /// <summary>
        /// Disable a user defined field.
        /// </summary>
        void DisableCustomField(ObjectTypeID typeId, Guid[] fieldIds);
        /// <summary>
        /// Disable a user defined field.
        /// </summary>
        void DisableCustomField(ObjectTypeID typeId, Guid fieldId);
    }
}
