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
        Date = DateTime,

        // The names the Application's grid filters read. A ContainsAny value is a newline-separated list, of which
        // at least one entry must match; a Contains search is split on commas, each token to be found.
        MatchAtLeastOne = ContainsAny,
        MatchTokenWordAfterField = ContainsAny,
        MatchRule_Overwrite = ContainsAny,
        MatchAllExactly = Contains,
        MatchTokenCSV = Contains,
        MatchRule_Union = Contains
    }
}
