using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Outcome of a validation. ValidationDisabled also covers the case where there is nothing to
    /// validate.
    /// </summary>
    public enum ValidationResultReason
    {
        ValidationSucceeded,
        ValidationFailed,
        UnsupportedObject,
        BackgroundOperationRequired,
        /// <summary>
        /// Validation was disabled or there is nothing to validate
        /// </summary>
        ValidationDisabled
    }
}
