/*
 * Reads all extended fields, replaces them with a given array, or finds one by name.
 */
using WellaBex.CommonData;

namespace WellaBex.BusinessLayer
{
    public interface ICustomFieldProvider
    {
        IExtendedField[] GetFields();
        void UpdateFields(IExtendedField[] fields);
        IExtendedField FindExtendedField(string name);
    }
}
