/*
 * Pairs a field value with its descriptor and a parent object id.
 */
using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    public interface IFieldWithDescription : IContainsFieldValue, IObjectRef
    {

        IDescriptorInfo Descriptor { get; }
    }
}
