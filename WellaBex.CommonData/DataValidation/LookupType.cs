/*
 * Names lookup categories: Undefined is 0, the enum default, and the other two are 1 and 2.
 */
namespace WellaBex.CommonData.DataValidation
{
    public enum LookupType
    {
        Undefined = 0,
        ContactNamePrefix,
        ContactNameSuffix

    }
}
