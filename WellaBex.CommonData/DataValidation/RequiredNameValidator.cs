/*
 * Requires a non-blank name unless advanced mode is on, and returns the trimmed name as the
 * corrected value.
 */
using System;

namespace WellaBex.CommonData.DataValidation
{
    public class RequiredNameValidator : INameValidator
    {
        public ValidationResult ValidateName(string name, ObjectValidationParameters validationParameters)
        {
            string result = (name?? "").Trim();

            // Advanced mode reports OperationDisabled as a success, so even an empty name passes.
            if (validationParameters.IsAdvancedMode)
            {
                return validationParameters.CreateDisabledValidation(result, name);
            }

            // Null, empty and whitespace-only names all fail here.
            if(!validationParameters.IsAdvancedMode && string.IsNullOrWhiteSpace(result))
            {
                return new ValidationResult
                {
                    ErrorCode = ValidationErrorCode.RequiredValue
                };
            }

            return validationParameters.CreateSuccessfulValidation(result, name);
        }
    }
}
