/*
 * Holds fixed schema length limits, such as a contact suffix of 12.
 */
namespace WellaBex.CommonData
{
    public static class FixedSchemaInfo
    {
        public const int CONTACT_SUFFIX_MAXLENGTH = 12;
    }
}
