/*
 * Pairs a ValidationResult with a ValidationResultReason in one value.
 */
namespace WellaBex.CommonData
{
    public struct CheckValidationResult
    {
        public ValidationResult Result { get; set; }
        public ValidationResultReason Reason { get; set; }
    }
}
