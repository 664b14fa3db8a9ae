using System;
using System.Collections.Generic;
using System.Globalization;
using System.Reflection;
using WellaBex.CommonData.DataFactory;

namespace WellaBex.CommonData.DataValidation
{
    /// <summary>
    /// Checks that the unique fields of an object of one object type are not used by another
    /// object. The lookup itself is done by the IDuplicateValidator&lt;T&gt; registered for T, for
    /// the fields it supports that are unique fields of the type's table.
    /// </summary>
    public class DuplicateValidator<T> : IDataValidator<T>
        where T : class, IHasId
    {
        private readonly Guid objectTypeId;

        public DuplicateValidator(Guid objectTypeId)
        {
            this.objectTypeId = objectTypeId;
        }

        /// <summary>
        /// Gives the unique fields of the table; without it every supported field is checked.
        /// </summary>
        public IMetaDataProvider MetaDataProvider { get; set; }

        /// <summary>
        /// The lookup; taken from the service map on first use when not set.
        /// </summary>
        public IDuplicateValidator<T> DuplicateLookup { get; set; }

        public IEnumerable<Type> ValidateTypes
        {
            get { return new[] { typeof(T) }; }
        }

        public ValidationResult Validate(object value, ObjectValidationParameters validationParameters)
        {
            T typed = value as T;
            if (typed == null)
                return ValidationResult.BuildFailure(ValidationErrorCode.TypeMismatch);
            return ValidateObject(typed, validationParameters);
        }

        /// <summary>
        /// The check reads stored data, so on the UI thread it only asks for a background run.
        /// </summary>
        public CheckValidationResult CheckValidate(object value, ObjectValidationParameters validationParameters)
        {
            if (!(value is T))
                return new CheckValidationResult
                {
                    Result = ValidationResult.BuildFailure(ValidationErrorCode.TypeMismatch),
                    Reason = ValidationResultReason.UnsupportedObject,
                };
            return new CheckValidationResult
            {
                Result = ValidationResult.BuildSuccess(),
                Reason = ValidationResultReason.BackgroundOperationRequired,
            };
        }

        public ValidationResult ValidateObject(T value)
        {
            return ValidateObject(value, null);
        }

        /// <summary>
        /// Fails with DuplicateFound on the first field whose value another object already has.
        /// </summary>
        public ValidationResult ValidateObject(T value, ObjectValidationParameters validationParameters)
        {
            if (value == null)
                throw new ArgumentNullException("value");
            if (validationParameters == null)
                validationParameters = new ObjectValidationParameters(value);

            ObjectValidationTypeInfo typeInfo = new ObjectValidationTypeInfo(typeof(T), objectTypeId);
            HashSet<string> uniqueFieldNames = GetUniqueFieldNames(typeInfo);
            IDuplicateValidator<T> lookup = GetLookup();

            foreach (string fieldName in lookup.GetSupportedFieldNames(typeInfo))
            {
                if (uniqueFieldNames != null && !uniqueFieldNames.Contains(fieldName))
                    continue;

                ObjectValidationParameters fieldParameters = validationParameters.CloneForField(fieldName);
                fieldParameters.ObjectType = typeInfo;
                string fieldValue = ReadField(value, fieldName);
                if (!lookup.ValidateNoDuplicates(fieldName, fieldValue, value, fieldParameters))
                    return fieldParameters.CreateFailure(ValidationErrorCode.DuplicateFound, fieldValue == null ? null
                        : string.Format(CultureInfo.CurrentCulture, "\"{0}\" is already in use.", fieldValue));
            }

            return ValidationResult.BuildSuccess();
        }

        private HashSet<string> GetUniqueFieldNames(ObjectValidationTypeInfo typeInfo)
        {
            MetaDataTableInfo table = MetaDataProvider == null ? null : MetaDataProvider.GetMetaDataInfo(typeInfo);
            if (table == null || table.UniqueFields == null)
                return null;
            HashSet<string> result = new HashSet<string>();
            foreach (MetaDataUniqueFieldInfo field in table.UniqueFields)
                result.Add(field.UniqueFieldName);
            return result;
        }

        private IDuplicateValidator<T> GetLookup()
        {
            if (DuplicateLookup == null)
            {
                IDuplicateValidator<T> lookup;
                GCF.GetService(out lookup);
                DuplicateLookup = lookup;
            }
            return DuplicateLookup;
        }

        private static string ReadField(T value, string fieldName)
        {
            PropertyInfo property = value.GetType().GetProperty(fieldName, BindingFlags.Public | BindingFlags.Instance);
            object fieldValue = property == null ? null : property.GetValue(value, null);
            return fieldValue == null ? null : fieldValue.ToString();
        }
    }
}
