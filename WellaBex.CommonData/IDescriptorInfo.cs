/*
 * Describes a custom field by its name, data type and data format strings.
 */
using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    public interface IDescriptorInfo : ICustomFieldDescriptor
    {
        string DataType { get; }

        string DataFormat { get; }

        string Name { get; }
    }
}
