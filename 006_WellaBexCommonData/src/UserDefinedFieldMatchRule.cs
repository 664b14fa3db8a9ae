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
        Number
    }
}
