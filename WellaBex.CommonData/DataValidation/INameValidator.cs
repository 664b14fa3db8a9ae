/*
 * Validates one name string against the given validation parameters.
 */
using System;

namespace WellaBex.CommonData.DataValidation
{
    public interface INameValidator
    {
        ValidationResult ValidateName(String name, ObjectValidationParameters validationParameters);
    }
}
