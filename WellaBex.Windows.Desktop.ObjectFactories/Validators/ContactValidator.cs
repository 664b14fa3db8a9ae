/*
 * Checks contact full-name uniqueness for the duplicate validation framework and supports only the
 * unique full name field.
 */
using System;
using WellaBex.Tools;
using GCF;
using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;
using WellaBex.CommonData.DataValidation;
using System.Collections.Generic;
using WellaBex.BusinessLayer;

namespace WellaBex.Windows.Desktop.ObjectFactories.Validators
{
    [DefaultService(typeof(IDuplicateValidator<CContact>))]
    public class ContactValidator : IDuplicateValidator<CContact>
    {
        /// <summary>
        /// The check is made on the whole contact rather than on the field value, and true means no
        /// duplicate was found. Other field names throw NotImplementedException.
        /// </summary>
        public bool ValidateNoDuplicates(string fieldName, string fieldValue, CContact value, ObjectValidationParameters validationParameters)
        {
            switch (fieldName)
            {
                case FieldNames.ContactKey.UniqueFullName:
                    {
                        return (!BusinessLayer.Contact.DuplicateExists(value));
                    }
                default:
                    throw new NotImplementedException();

            }
        }

        public IEnumerable<string> GetSupportedFieldNames(ObjectValidationTypeInfo typeInfo)
        {
            // This is the only field listed, matching the single case handled above.
            yield return FieldNames.ContactKey.UniqueFullName;
        }
    }
}
