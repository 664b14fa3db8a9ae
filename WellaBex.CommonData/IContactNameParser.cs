/*
 * Converts between CContactName and strings: full-name text, a shorter editable form parsed
 * against an existing full name, and reparsing.
 */
using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    public interface IContactNameParser
    {
        string GetShortEditableName(CContactName name);

        CContactName ParseShortEditableName(CContactName fullName, string value);

        CContactName ParseFullName(string value);

        string GetFullName(CContactName name);


        CContactName Reparse(CContactName name);
    }
}
