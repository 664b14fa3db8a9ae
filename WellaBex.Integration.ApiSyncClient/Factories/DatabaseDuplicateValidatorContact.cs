/*
 * Registered duplicate validator for contacts that never reports a duplicate, whatever field or
 * value it receives. It still lists "UniqueFullName" as its one supported field.
 */
using System.Collections.Generic;

using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;
using WellaBex.CommonData.DataValidation;

namespace WellaBex.Integration.ApiSyncClient.Factories
{
    [DefaultService(typeof(IDuplicateValidator<CContact>))]
    public class DatabaseDuplicateValidatorContact : IDuplicateValidator<CContact>
    {
        public bool ValidateNoDuplicates(string fieldName, string fieldValue, CContact value, ObjectValidationParameters validationParameters)
        {
            // no support for this
            return true;
        }


        public IEnumerable<string> GetSupportedFieldNames(ObjectValidationTypeInfo typeInfo)
        {
            yield return "UniqueFullName";
        }
    }


}
