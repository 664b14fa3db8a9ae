/*
 * Registered duplicate validator for documents that never reports a duplicate, whatever field or
 * value it receives. It still lists "DocumentNumber" as its single supported field name.
 */
using System.Collections.Generic;

using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;
using WellaBex.CommonData.DataValidation;

namespace WellaBex.Integration.ApiSyncClient.Factories
{
    [DefaultService(typeof(IDuplicateValidator<CDocument>))]
    public class DatabaseDuplicateValidatorDocument : IDuplicateValidator<CDocument>
    {
        public bool ValidateNoDuplicates(string fieldName, string fieldValue, CDocument value, ObjectValidationParameters validationParameters)
        {
            // no support for this
            return true;
        }


        public IEnumerable<string> GetSupportedFieldNames(ObjectValidationTypeInfo typeInfo)
        {
            yield return "DocumentNumber";
        }
    }


}
