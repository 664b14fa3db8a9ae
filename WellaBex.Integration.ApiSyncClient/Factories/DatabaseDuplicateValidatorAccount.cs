/*
 * Registered duplicate validator for accounts that never reports a duplicate, whatever field or
 * value it is given. It still advertises "Name" as its one supported field.
 */
using System.Collections.Generic;

using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;
using WellaBex.CommonData.DataValidation;

namespace WellaBex.Integration.ApiSyncClient.Factories
{
    [DefaultService(typeof(IDuplicateValidator<CAccount>))]
    public class DatabaseDuplicateValidatorAccount : IDuplicateValidator<CAccount>
    {
        public bool ValidateNoDuplicates(string fieldName, string fieldValue, CAccount value, ObjectValidationParameters validationParameters)
        {
            // no support for this
            return true;
        }


        public IEnumerable<string> GetSupportedFieldNames(ObjectValidationTypeInfo typeInfo)
        {
            yield return "Name";
        }
    }


}
