/*
 * Carries the settings shared by every validator in one run and builds their results, stamping
 * each with the current FieldCode. Success results mark themselves auto-correctable whenever the
 * corrected value differs from the input.
 */
using System;
using System.Diagnostics;

namespace WellaBex.CommonData.DataValidation
{
    public class ObjectValidationParameters: ICloneable
    {
        public ObjectValidationTypeInfo ObjectType { get; set; }

        public string FieldCode { get; set; }

        public bool AssumeObjectIsNew { get; set; }

        public Guid ExistingId { get; set; }

        public bool IsAdvancedMode { get; set; }


        /// <summary>
        /// Copies all settings but FieldCode, so one run can validate another field with the same
        /// object type and mode.
        /// </summary>
        public ObjectValidationParameters CloneForField(string newCode)
        {
            ObjectValidationParameters result = (ObjectValidationParameters)Clone();
            result.FieldCode = newCode;
            return result;
        }

        
        public ValidationResult CreateFailure(ValidationErrorCode errorCode, string customErrorMessage)
        {
            ValidationResult result = new ValidationResult
            {
                FieldCode = FieldCode,
                ErrorCode = errorCode,
                CustomErrorMessage = customErrorMessage,
            };

            Debug.Assert(!result.Success);

            return result;
        }


        public ValidationResult CreateSuccessfulValidation(string correctedValue, string oldValue)
        {
            return CreateSuccess(correctedValue, oldValue, ValidationErrorCode.Success);
        }


        /// <summary>
        /// Example: corrected "Report" from old " Report " sets CanBeAutoCorrected; equal strings,
        /// including both null, leave it false.
        /// </summary>
        private ValidationResult CreateSuccess(string correctedValue, string oldValue, ValidationErrorCode errorCode)
        {
            ValidationResult result = new ValidationResult
            {
                FieldCode = FieldCode,
                ErrorCode = errorCode,
                CanBeAutoCorrected = correctedValue != oldValue,
                CorrectedValue = correctedValue,
            };

            Debug.Assert(result.Success);

            return result;
        }


        public ValidationResult CreateDisabledValidation(string correctedValue, string oldValue)
        {
            return CreateSuccess(correctedValue, oldValue, ValidationErrorCode.OperationDisabled);
        }


        public ObjectValidationParameters() { }

        /// <summary>
        /// An Id of Guid.Empty marks the object as new, which turns on ObjectNameSuffixValidator's
        /// numeric-suffix check.
        /// </summary>
        public ObjectValidationParameters(IHasId source)
        {
            if (source == null)
            {
                throw new ArgumentNullException("source");
            }
            ExistingId = source.Id;
            AssumeObjectIsNew = (source.Id == Guid.Empty);
        }


        #region ICloneable Members

        /// <summary>
        /// Shallow copy: the clone shares the same ObjectType instance, so changes made through
        /// either affect both.
        /// </summary>
        public object Clone()
        {
            return this.MemberwiseClone();
        }

        #endregion
    }
}
