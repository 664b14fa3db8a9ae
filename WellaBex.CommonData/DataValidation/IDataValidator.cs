/*
 * Defines a validator that reports the types it handles and validates untyped values. The generic
 * form adds typed ValidateObject overloads, one of them without parameters.
 */
using System;
using System.Collections.Generic;

namespace WellaBex.CommonData.DataValidation
{
    public interface IDataValidator
    {
        IEnumerable<Type> ValidateTypes { get; }

        ValidationResult Validate(Object value, ObjectValidationParameters validationParameters);
        CheckValidationResult CheckValidate(Object value, ObjectValidationParameters validationParameters);
    }

    public interface IDataValidator<T> : IDataValidator
    {
        ValidationResult ValidateObject(T value, ObjectValidationParameters validationParameters);
        ValidationResult ValidateObject(T value);
    }
}
