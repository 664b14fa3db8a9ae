// Stand-in for Outlook's OlUserPropertyType: the kinds of user property WellaBex adds.
namespace Microsoft.Office.Interop.Outlook
{
    public enum OlUserPropertyType
    {
        olText = 1,
        olNumber = 3
    }
}
