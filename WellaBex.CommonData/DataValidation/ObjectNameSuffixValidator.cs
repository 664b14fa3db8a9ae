/*
 * Rejects names of new objects that end in a dot followed by a positive number; otherwise returns
 * the trimmed name as a success.
 */
using System;
using System.Globalization;

namespace WellaBex.CommonData.DataValidation
{
    public class ObjectNameSuffixValidator : INameValidator
    {
        public ValidationResult ValidateName(string name, ObjectValidationParameters validationParameters)
        {
            string result = (name ?? "").Trim();

            if (!string.IsNullOrEmpty(result))
            {
                if (validationParameters.AssumeObjectIsNew)
                {
                    int iLastIndex = result.LastIndexOf('.');

                    // The dot must exist and not be the last character, so "Plan." passes.
                    if (iLastIndex >= 0 && iLastIndex < (result.Length - 1))
                    {
                        int iValue;
                        // NumberStyles.None allows digits only: "Plan.12" fails, "Plan.0" and
                        // "Plan.1a" pass, and a suffix too large for int fails parsing and so
                        // passes.
                        if (int.TryParse(result.Substring(iLastIndex + 1, result.Length - 1 - iLastIndex),
                                NumberStyles.None, CultureInfo.InvariantCulture, out iValue) && 0 < iValue)
                        {
                            return new ValidationResult
                            {
                                ErrorCode = ValidationErrorCode.InvalidCharacters,
                                CustomErrorMessage =
                                    "Name of a new object cannot end with .NNN sequence, where N is any number",
                            };
                        }
                    }
                }
                
            }

            // Flags auto-correction only when trimming changed the name.
            return validationParameters.CreateSuccessfulValidation(result, name);
        }
    }
}
