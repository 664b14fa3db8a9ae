namespace WellaBex.CommonData
{
    /// <summary>
    /// Outcome of one validation. It succeeds while ErrorCode is Success or OperationDisabled; a
    /// success may carry a corrected value the caller should take over.
    /// </summary>
    public class ValidationResult
    {
        public ValidationErrorCode ErrorCode { get; set; }

        /// <summary>
        /// The field the result belongs to; null when it concerns the whole object.
        /// </summary>
        public string FieldCode { get; set; }

        public string CustomErrorMessage { get; set; }

        public bool CanBeAutoCorrected { get; set; }

        public string CorrectedValue { get; set; }

        public bool Success
        {
            get { return ErrorCode == ValidationErrorCode.Success || ErrorCode == ValidationErrorCode.OperationDisabled; }
        }

        /// <summary>
        /// The custom message when one is set, else a text for the error code; null on success.
        /// </summary>
        public string ErrorMessage
        {
            get
            {
                if (!string.IsNullOrEmpty(CustomErrorMessage))
                    return CustomErrorMessage;
                switch (ErrorCode)
                {
                    case ValidationErrorCode.Success:
                    case ValidationErrorCode.OperationDisabled:
                        return null;
                    case ValidationErrorCode.RequiredValue:
                        return "A value is required.";
                    case ValidationErrorCode.TooShort:
                        return "The value is too short.";
                    case ValidationErrorCode.InvalidCharacters:
                        return "The value contains invalid characters.";
                    case ValidationErrorCode.DuplicateFound:
                        return "The value is already in use.";
                    case ValidationErrorCode.TooLong:
                        return "The value is too long.";
                    case ValidationErrorCode.TooSmall:
                        return "The value is too small.";
                    case ValidationErrorCode.TooBig:
                        return "The value is too big.";
                    case ValidationErrorCode.TypeMismatch:
                        return "The object is not of the expected type.";
                    default:
                        return "The value is not valid.";
                }
            }
        }

        public static ValidationResult BuildSuccess()
        {
            return new ValidationResult { ErrorCode = ValidationErrorCode.Success };
        }

        public static ValidationResult BuildFailure(ValidationErrorCode errorCode)
        {
            return new ValidationResult { ErrorCode = errorCode };
        }
    }
}
