/*
 * Merges data into an Excel template and returns the path of the file written. GetExportSettings
 * builds the settings from the template's name: a target folder under the documents folder, which
 * it creates if missing, a name stamped with today's date, and group-level settings read from the
 * first satellite ".s.xml" file that deserializes. GetExportingEngine then picks an engine by the
 * template's extension and loads the template. FindAvailableFileName next fixes
 * settings.TargetFilePath, adding _2, _3 and so on until the path is free. The private Merge runs
 * the engine inside a using block and returns that path.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Xml.Serialization;
using WellaBex.Excel.Reporting;
using WellaBex.Excel.Reporting.Reporting;

namespace WellaBex.Excel
{
    [DefaultService(typeof(IExcelReportingFactory))]
    [DefaultService(typeof(IExcelReportingFileSystemHelper))]
    public class DefaultExcelReportingFactory : IExcelReportingFactory, IExcelReportingFileSystemHelper
    {
        /// <returns>File that was created default settings file name is used</returns>
        public string Merge(DataInfo data)
        {
            // Settings come from the template alone, so this overload also creates the target
            // folder and reads any satellite settings file.
            var settings = GetExportSettings(data.SourceTemplate);
            return Merge(data, settings);
        }

        public string Merge(DataInfo data, ExcelMergeSettings settings)
        {
            // With a null predicate an existing file never stops the name search, so every
            // existing candidate is skipped.
            return Merge(data, settings, null);
        }
        
        /// <summary>
        /// If checkExistingFileName returns true for an existing candidate path, the search stops
        /// and that existing path becomes the target.
        /// </summary>
        private static string Merge(DataInfo data, ExcelMergeSettings settings, Predicate<string> checkExistingFileName)
        {
            if (settings == null)
                throw new ArgumentNullException("settings");

            // Passing true for autoLoad makes the engine load the template and set
            // settings.TargetFilePath before Merge runs. The using block disposes the engine
            // before the path is returned.
            using (var excel = GetExportingEngine(data.SourceTemplate, settings, true, checkExistingFileName))
            {
                if (settings.DefaultTopLevelSettings == null)
                    throw new InvalidOperationException("Group level settings cannot be loaded");
                excel.Merge(settings.DefaultTopLevelSettings, data);
            }

            // This is the path FindAvailableFileName stored while the engine was being created.
            return settings.TargetFilePath;
        }

        /// <summary>
        /// Iterator method, so the extension check runs only when enumeration starts, not at the
        /// call. It yields each existing file whose name is the template's base name, or a prefix
        /// of it at least four characters long, plus the extension, longest first. For example,
        /// "Sales2020.xlt" with ".s.xml" checks Sales2020.s.xml, Sales202.s.xml and so on down to
        /// Sale.s.xml.
        /// </summary>
        public IEnumerable<string> GetSatelliteFileNames(string sourceTemplate, string extension)
        {
            if (!extension.StartsWith("."))
                throw new ArgumentException("extension must start with dot (.), like .xml");
            string sourcePath = Path.GetDirectoryName(sourceTemplate);
            string fileName = Path.GetFileNameWithoutExtension(sourceTemplate);
            while(true) 
            {
                string xmlFileName = Path.Combine(sourcePath, fileName + extension);
                if (File.Exists(xmlFileName))
                    yield return xmlFileName;
                // A base name of four characters or fewer is checked once and not shortened.
                if (fileName.Length <= 4)
                    break;
                fileName = fileName.Substring(0, fileName.Length - 1);
            }
        }

        public ExcelMergeSettings GetExportSettings(string sourceTemplate)
        {
            // A new ExcelMergeSettings has null TargetFolder and PreferredFileName, so both
            // defaulting branches below run on every call.
            var result = new ExcelMergeSettings();

            if (string.IsNullOrEmpty(result.TargetFolder))
            {
                // Gives <documents>/WellaBex Documents/<template name without extension>.
                result.TargetFolder = Path.Combine(FileServices.MyDocumentsFolderPath, System.IO.Path.Combine("WellaBex Documents", Path.GetFileNameWithoutExtension(sourceTemplate)));
                if (!Directory.Exists(result.TargetFolder))
                {
                    Directory.CreateDirectory(result.TargetFolder);
                }
            }

            // The most specific file name is tried first. Any read or deserialization error moves
            // on to the next shorter name. If none loads, DefaultTopLevelSettings stays unset, and
            // its getter later supplies a fresh GroupLevel.
            foreach (string xmlFileName in GetSatelliteFileNames(sourceTemplate, ".s.xml"))
            {
                try
                {
                    using (var stream = new StreamReader(xmlFileName))
                        result.DefaultTopLevelSettings = (GroupLevel)new XmlSerializer(typeof(GroupLevel)).Deserialize(stream);
                    break;
                }
                catch
                {
                    // do nothing
                }
            }

            if (string.IsNullOrEmpty(result.PreferredFileName))
            {
                var now = DateTime.Today;
                // Only spaces are removed, and the invariant culture keeps the digits plain. For
                // example, "Sales Report.xlt" becomes "SalesReport_yyyy-MM-dd" using today's local
                // date.
                result.PreferredFileName = Path.GetFileNameWithoutExtension(sourceTemplate).Replace(" ", "") + string.Format(CultureInfo.InvariantCulture, "_{0:0000}-{1:00}-{2:00}", now.Year, now.Month, now.Day);
            }

            return result;
        }

        private static IReportingExportEngine GetExportingEngine(string sourceTemplate, ExcelMergeSettings settings, bool autoLoad, System.Predicate<string> checkExistingFileName)
        {
            if (sourceTemplate == null)
                throw new ArgumentNullException("sourceTemplate");
            if (settings == null)
                throw new ArgumentNullException("settings");
            var format = settings.PreferredFormat;
            if (string.IsNullOrEmpty(format))
                format = Path.GetExtension(sourceTemplate).TrimStart('.');
            // Maps template formats to workbook formats. "xlt" becomes "xls", and "XLTX" becomes
            // "xls" + "x" = "xlsx". Only the part after the prefix is lowercased.
            if (format.StartsWith("xlt", StringComparison.InvariantCultureIgnoreCase))
                format = "xls" + format.Substring(3).ToLowerInvariant();
            // The engine is chosen from the template's own extension, not the resolved format.
            // .xls and .xlt templates get BiffReportingExport, and every other extension gets
            // ComReportingExport.
            string extension = Path.GetExtension(sourceTemplate).TrimStart('.').ToUpperInvariant();
            IReportingExportEngine result;
            switch (extension)
            {
                case "XLS":
                case "XLT":
                    result = new BiffReportingExport();
                    break;
                default:
                    result = new ComReportingExport();
                    break;
            }
            if (autoLoad)
            {
                // LoadTemplate receives settings.PreferredFormat as stored, which may be empty,
                // not the resolved format.
                result.LoadTemplate(sourceTemplate, settings.PreferredFormat);
                // RequiredFileExtension is read after LoadTemplate. When it is non-null it
                // overrides the resolved format as the output extension.
                FindAvailableFileName(settings, result.RequiredFileExtension ?? format, checkExistingFileName);
                result.FilePath = settings.TargetFilePath;
            }
            return result;
        }

        /// <summary>
        /// The first candidate has no suffix, and later ones add _2, _3 and so on; _1 is never
        /// used. For example: Report.xlsx, then Report_2.xlsx.
        /// </summary>
        private static void FindAvailableFileName(ExcelMergeSettings settings, string extension, Predicate<string> checkExistingFileName)
        {
            // Leading dots are trimmed, so ".xls" and "xls" both produce exactly one dot in the
            // name.
            string fileExtension = extension.TrimStart('.');
            int uniqueNum = 1;
            while (true)
            {
                settings.TargetFilePath = Path.Combine(settings.TargetFolder, (uniqueNum == 1 ? settings.PreferredFileName : settings.PreferredFileName + '_' + uniqueNum.ToString(CultureInfo.InvariantCulture)) + '.' + fileExtension);
                if (!File.Exists(settings.TargetFilePath))
                    break;
                var exists = checkExistingFileName == null ? false : checkExistingFileName(settings.TargetFilePath);
                if (exists)
                    break;
                uniqueNum++;
            }
        }
    }
}
