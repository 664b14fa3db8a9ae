/*
 * Marks an object that exposes one FieldValue through a read-only property.
 */
using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    public interface IContainsFieldValue
    {
        FieldValue Value { get; }
    }
}
