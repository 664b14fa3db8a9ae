/*
 * Exposes a field's value as a FieldValue, as an untyped object and as formatted text.
 */
using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    public interface IExtendedField : IContainsFieldValue
    {
        IExtendedDescriptorInfo FieldInfo { get; }

        string FormattedValue { get; }

        object UntypedValue { get; set; }

        /// <summary>
        /// Redeclares Value with a setter, hiding the inherited read-only property.
        /// </summary>
        FieldValue Value { get; set; }
    }
}
