using System;
using System.Collections.Generic;

namespace WellaBex.CommonData.DataValidation
{
    public interface IDataValidationService
    {
        /// <summary>
        /// Given a set of tokens and state information, finds a list of the validators that apply.
        /// </summary>
        IEnumerable<INameValidator> GetNameValidators(ObjectValidationParameters validationParameters);

        /// <summary>
        /// Given some state information, finds a list of the validators that apply.
        /// </summary>
        IEnumerable<IDataValidator<T>> GetObjectValidators<T>(ObjectValidationParameters validationParameters);

        /// <summary>
        /// Returns one result per validator that applies, so an empty sequence means none applied.
        /// </summary>
        IEnumerable<ValidationResult> Validate<T>(T value, ObjectValidationParameters validationParameters);

        /// <summary>
        /// String overload, kept separate from the generic Validate so names take their own
        /// validator path.
        /// </summary>
        IEnumerable<ValidationResult> Validate(String value, ObjectValidationParameters validationParameters);
    }
}
