/*
 * Numbers validation outcomes.
 */
namespace WellaBex.CommonData
{
    public enum ValidationErrorCode
    {
        OperationDisabled = -1,
        /// <summary>
        /// Follows -1, so Success is 0 and the later codes run from 1 through 9 (TypeMismatch).
        /// </summary>
        Success,

        RequiredValue,

        TooShort,

        InvalidCharacters,

        DuplicateFound,

        TooLong,

        TooSmall,

        TooBig,

        TypeMismatch,

        /// <summary>
        /// Fixed at 99, apart from the counted codes.
        /// </summary>
        OtherProblem = 99
    }
}
