/*
 * Checks one field's value on a T for duplicates, and lists the field names it can check for an
 * object type.
 */
using System.Collections.Generic;
using WellaBex.CommonData.DataValidation;

namespace WellaBex.CommonData.DataFactory
{
    public interface IDuplicateValidator<T>
    {
        bool ValidateNoDuplicates(string fieldName, string fieldValue, T value, 
			ObjectValidationParameters validationParameters);

        IEnumerable<string> GetSupportedFieldNames(ObjectValidationTypeInfo typeInfo);
    }
}
