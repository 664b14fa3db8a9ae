/*
 * Adds a sort order and an enabled switch to a custom field reference.
 */
using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    public interface ICustomFieldDescriptor : ICustomFieldRef
    {
        int SortOrder { get; }

        bool Enabled { get; }
    }
}
