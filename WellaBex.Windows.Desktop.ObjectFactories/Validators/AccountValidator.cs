/*
 * Checks account name uniqueness for the duplicate validation framework and supports only the
 * account name field.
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
    [DefaultService(typeof(IDuplicateValidator<CAccount>))]
    public class AccountValidator : IDuplicateValidator<CAccount>
    {
        #region IDuplicateValidator<CAccount> Members

        /// <summary>
        /// The verdict comes straight from Accounts.CheckIsFreeName, given the new name and this
        /// account's id; any other field name throws NotImplementedException.
        /// </summary>
        public bool ValidateNoDuplicates(string fieldName, string fieldValue, CAccount value, ObjectValidationParameters validationParameters)
        {
            switch (fieldName)
            {
                case FieldNames.AccountKey.Name:
                    {
                        return Accounts.CheckIsFreeName(fieldValue, value.AccountId);
                    }
                default:
                    throw new NotImplementedException();

            }
        }

        /// <summary>
        /// Yields the one supported field whatever typeInfo is, so callers have no other field to
        /// request from the switch.
        /// </summary>
        public IEnumerable<string> GetSupportedFieldNames(ObjectValidationTypeInfo typeInfo)
        {
            yield return FieldNames.AccountKey.Name;
        }


        #endregion
    }
}
