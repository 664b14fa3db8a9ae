namespace WellaBex.Excel.Reporting
{
    /// <summary>
    /// Marks the row format an export engine reads from a template region and applies again to the
    /// rows it writes; each engine casts it back to its own RowFormatInfo.
    /// </summary>
    internal interface IRowFormatInfo
    {
    }
}
