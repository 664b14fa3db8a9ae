/*
 * Tells whether a named lookup value exists among the enabled named objects that the global cache
 * holds for a lookup type.
 */
using System;
using GCF;
using WellaBex.CommonData;
using WellaBex.CommonData.DataValidation;
using WellaBex.BusinessLayer;

namespace WellaBex.Windows.Desktop.ObjectFactories.Validators
{
    [DefaultService(typeof(ILookupValidator))]
    public class LookupValidationService : ILookupValidator
    {
        public bool LookupValueExists(LookupType type, string name)
        {
            return LookupValueExists(GetLookupTypeId(type), name);
        }

        /// <summary>
        /// Maps only contact name prefixes and suffixes to their object type ids; any other
        /// LookupType throws NotImplementedException carrying the enum name.
        /// </summary>
        private static Guid GetLookupTypeId(LookupType type)
        {
            switch (type)
            {
                case LookupType.ContactNamePrefix:
                    return ObjectTypeID.ContactPrefixes;
                case LookupType.ContactNameSuffix:
                    return ObjectTypeID.ContactSuffixes;
            }

            throw new NotImplementedException(type.ToString());
        }

        public bool LookupValueExists(Guid typeId, string name)
        {
            // An empty type id is rejected with an ArgumentNullException naming "type", before any
            // cache lookup.
            if (typeId == Guid.Empty)
            {
                throw new ArgumentNullException("type");
            }

            return GlobalCache.Instance.GetNamedObjectsEnabled(typeId).Find(name) != null;
        }
    }
}
