/*
 * Checks whether a contact name prefix or suffix exists as a named object of the matching type on
 * the API.
 */
using System;
using System.Linq;

using WellaBex.CommonData.DataValidation;
using WellaBex.CommonData;
using WellaBex.Integration.ApiSyncClient.ApiObjects;

namespace WellaBex.Integration.ApiSyncClient.Factories
{
    [DefaultService(typeof(ILookupValidator))]
    public class LookupValidator : ILookupValidator
    {
        public bool LookupValueExists(LookupType type, string name)
        {
            Guid typeId;
            switch (type)
            {
                case LookupType.ContactNamePrefix:
                    typeId = ObjectTypeID.ContactPrefixes;
                    break;
                case LookupType.ContactNameSuffix:
                    typeId = ObjectTypeID.ContactSuffixes;
                    break;
                default:
                    // Any other lookup type is rejected with ArgumentException.
                    throw new ArgumentException(type.ToString(), "type");
            }

            return LookupValueExists(typeId, name);
        }

        public bool LookupValueExists(Guid typeId, string name)
        {
            // A blank name or empty type id returns false without a query. Otherwise the name is
            // trimmed, at most one row is requested, and any row means the value exists.
            if (string.IsNullOrWhiteSpace(name) || typeId == Guid.Empty) return false;

            return NamedObjectFactory.CreateWorker().Query(ApiReader.BuildFilter("ObjectTypeID eq {0} and Name eq {1}", typeId, name.Trim()), "$top=1").Any();
        }
    }
}
