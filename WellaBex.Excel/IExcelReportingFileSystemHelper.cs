/*
 * Declares a lookup of file names tied to a template by extension.
 */
using System.Collections.Generic;

namespace WellaBex.Excel
{
    public interface IExcelReportingFileSystemHelper
    {
        IEnumerable<string> GetSatelliteFileNames(string sourceTemplate, string extension);
    }
}
