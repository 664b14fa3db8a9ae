using System;

namespace WellaBex.DAL
{
    /// <summary>
    /// Type of a database field. Numeric and DateTime are category bits: every numeric type
    /// carries the Numeric bit and every date/time type the DateTime bit, which
    /// DatabaseFieldTypesExtensions.IsNumeric/IsDate test.
    /// </summary>
    [Flags]
    public enum DatabaseFieldTypes
    {
        Unknown = 0,
        Text = 1,
        String = 2,
        Memo = 3,
        RichText = 4,
        longstring = 5,
        EmailString = 6,
        Phone = 7,
        Link = 8,
        ForeignId = 9,
        Bit = 10,
        Boolean = 11,
        DropDownMultiSelect = 12,
        HierarchicalMultiSelect = 13,
        Hierarchical = 14,
        DbHierarchy = 15,
        MultiSelect = 16,
        MultiChoiceString = 17,
        Multivalue = 18,
        GuidArray = 19,
        GuidMultiLine = 20,
        Status = 21,
        TimeZone = 22,
        Custom = 23,
        Ignore = 24,
        VarChar255 = 25,
        VarChar3600 = 26,
        VarChar3800 = 27,
        VarChar3810 = 28,
        GreaterThanEqual255 = 29,
        VarBinary2048 = 30,
        tdbDataType11 = 31,

        Numeric = 0x100,
        Number = Numeric | 1,
        WholeNumber = Numeric | 2,
        Int32 = Numeric | 3,
        Float = Numeric | 4,
        Currency = Numeric | 5,
        Percentage = Numeric | 6,
        FtMoney = Numeric | 7,
        UserNumberField_0 = Numeric | 8,
        UserNumberField_1 = Numeric | 9,
        UserNumberField_2 = Numeric | 10,
        UserNumberField_4 = Numeric | 11,
        UserNumberField_Percent = Numeric | 12,

        DateTime = 0x200,
        Date = DateTime | 1,
        Time = DateTime | 2,
        DateTimeUtc = DateTime | 3,
        FtDateTime = DateTime | 4
    }
}
