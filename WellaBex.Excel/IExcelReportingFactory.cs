/*
 * Declares merging a data source into an Excel template, with or without settings, reading
 * settings from a template, and two workbook formats.
 */
using WellaBex.Excel.Reporting;
using WellaBex.Excel.Reporting.Reporting;

namespace WellaBex.Excel
{
    public interface IExcelReportingFactory
    {
        string Merge(DataInfo data);
        string Merge(DataInfo data, ExcelMergeSettings settings);
        ExcelMergeSettings GetExportSettings(string sourceTemplate);
    }

    public enum ExcelWorkbookFormat
    {
        Legacy2003,
        Excel2007,
    }
}
