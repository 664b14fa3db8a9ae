/*
 * Runs the validators registered in table metadata against objects and names, yielding results
 * lazily as each validator runs. Object validation uses the metadata's DataValidators that match
 * the object's type; when none match, an object that has a name is validated through its Name
 * instead. Name validation finds the field to check, either given explicitly or taken from the
 * table's first unique field, and chains its validators so that a value auto-corrected by one
 * feeds the next. When the object type has no metadata, names fall back to
 * ObjectNameSuffixValidator.
 */
using System.Collections.Generic;
using System.Linq;

namespace WellaBex.CommonData.DataValidation
{
    [DefaultService(typeof(IDataValidationService))]
    public class DataValidationService : IDataValidationService
    {
        private readonly IMetaDataProvider metaDataProvider;

        public DataValidationService(IMetaDataProvider metaDataProvider)
        {
            this.metaDataProvider = metaDataProvider;
        }


        /// <summary>
        /// Because this is an iterator, nothing runs until the caller enumerates, and stopping
        /// early skips the remaining validators.
        /// </summary>
        public IEnumerable<ValidationResult> Validate<T>(T value, ObjectValidationParameters validationParameters)
        {
            bool validatorFound = false;

            foreach (var validator in GetObjectValidators<T>(validationParameters))
            {
                ValidationResult result = validator.ValidateObject(value, validationParameters);

                validatorFound = true;
                yield return result;
            }

            if (!validatorFound)
            {
                if (!validatorFound)
                {
                    IHasName hasName = value as IHasName;

                    if (hasName != null)
                    {
                        // The name path always yields at least one result, so the final success
                        // below is reached only when value has no IHasName.
                        foreach (ValidationResult result in this.Validate(hasName.Name, validationParameters))
                        {
                            validatorFound = true;
                            yield return result;
                        }
                    }
                }

                if (!validatorFound)
                {
                    yield return ValidationResult.BuildSuccess();
                }
            }
        }


        public IEnumerable<ValidationResult> Validate(string value, ObjectValidationParameters validationParameters)
        {
            string name = value;
            bool validatorFound = false;

            foreach (INameValidator validator in GetNameValidators(validationParameters))
            {
                ValidationResult result = validator.ValidateName(name, validationParameters);

                validatorFound = true;

                // Example: a result correcting " Report " to "Report" makes every later validator
                // see "Report"; failed results never change the name.
                if (result.Success && result.CanBeAutoCorrected)
                {
                    name = result.CorrectedValue ?? name;
                }
                yield return result;
            }

            if (!validatorFound)
            {
                yield return ValidationResult.BuildSuccess();
            }
        }


        /// <summary>
        /// Outcomes: no metadata, or an explicit field code with no Fields list, gives the suffix
        /// validator; unique fields without a usable name, or a code matching no field, gives no
        /// validators at all.
        /// </summary>
        public IEnumerable<INameValidator> GetNameValidators(ObjectValidationParameters validationParameters)
        {
            MetaDataTableInfo tableInfo = metaDataProvider.GetMetaDataInfo(validationParameters.ObjectType);
            bool validatorsFound = false;

            if (tableInfo != null)
            {
                string fieldCode = validationParameters.FieldCode;

                if (string.IsNullOrWhiteSpace(fieldCode))
                {
                    if (tableInfo.UniqueFields != null)
                    {
                        validatorsFound = true;
                        // Picks the first non-blank unique field name; validatorsFound is already
                        // set, so if none exists the result is empty rather than the fallback.
                        fieldCode = tableInfo.UniqueFields
                            .Select(f => f.UniqueFieldName)
                            .Where(f => !string.IsNullOrWhiteSpace(f))
                            .FirstOrDefault();
                    }
                }

                if (!string.IsNullOrWhiteSpace(fieldCode))
                {
                    if (tableInfo.Fields != null)
                    {
                        validatorsFound = true;
                        return tableInfo.Fields
                            .Where(f => f.FieldName == fieldCode)
                            .SelectMany(f => f.NameValidators);
                    }
                }
            }

            if (validatorsFound)
            {
                return new INameValidator[0];
            }
            else
            {
                return new INameValidator[]
                {
                    new ObjectNameSuffixValidator()
                };
            }
        }


        public IEnumerable<IDataValidator<T>> GetObjectValidators<T>(ObjectValidationParameters validationParameters)
        {
            MetaDataTableInfo tableInfo = metaDataProvider.GetMetaDataInfo(validationParameters.ObjectType);

            if (tableInfo != null)
            {
                // Only entries that implement IDataValidator<T> are returned; all others are
                // skipped.
                return tableInfo.DataValidators.OfType<IDataValidator<T>>();
            }
            else
            {
                return new IDataValidator<T>[0];
            }
        }
    }
}
