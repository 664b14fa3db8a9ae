using System;

namespace WellaBex.Integration.Outlook.OutlookSync
{
    /// <summary>
    /// Identifies data property to be essential, with optional extra validation results.
    /// </summary>
    [Serializable]
    [AttributeUsage(AttributeTargets.Property | AttributeTargets.Field,
        AllowMultiple = false)]
    public sealed class EssentialFieldAttribute : Attribute
    {
        /// <summary>
        /// Attribute constructor initializes attribute with extra validation results.
        /// </summary>
        /// <param name="validationResults">extra validation results for the field</param>
        public EssentialFieldAttribute(params ItemValidateResult[] validationResults)
        {
            // With no arguments, params gives an empty array, not null.
            ExtraValidationResults = validationResults;
        }

        /// <summary>
        /// No ordering is applied here; the value is stored for whoever reads the attribute.
        /// </summary>
        public int Order { get; set; }
        public ItemValidateResult[] ExtraValidationResults { get; set; }
    }
}
