using System;

using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    /// <summary>
    /// How a user-defined field is matched.
    /// </summary>
    public enum UserDefinedFieldMatchRule
    {
        TextPartial,
        TextFull,
        GuidMultiline,
        DateTime,
        Number,

        // The names the BusinessLayer reads (UserFieldsHelper.DatabaseFieldMatchRule).
        Exact = TextFull,
        Contains = TextPartial,
        ContainsAny = GuidMultiline,
        NumericRange = Number,
        Date = DateTime
    }
}
