using System;
using System.Data;
using System.IO;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;
using WellaBex.Excel.Reporting;
using Xunit;

namespace WellaBex.Excel.Tests
{
    /// <summary>
    /// Template reports, run as the program's report command does: the factory from the service map
    /// merges a DataInfo into the template named by SourceTemplate, with the regions from the
    /// template's ".s.xml" file, and returns the file it wrote.
    /// </summary>
    public class TemplateReportTests : IDisposable
    {
        private readonly string folder = Path.Combine(Path.GetTempPath(), "WellaBexExcelTests_" + Guid.NewGuid().ToString("N"));
        private readonly string templateName = "SalesList" + Guid.NewGuid().ToString("N").Substring(0, 8);
        private string resultPath;

        /// <summary>The folder the factory makes for the template's reports.</summary>
        private string ReportFolder
        {
            get { return Path.Combine(FileServices.MyDocumentsFolderPath, "WellaBex Documents", templateName); }
        }

        public TemplateReportTests()
        {
            Directory.CreateDirectory(folder);
            GCF.Initialize(typeof(IExcelReportingFactory).Assembly);
        }

        public void Dispose()
        {
            Directory.Delete(folder, true);
            if (Directory.Exists(ReportFolder))
            {
                Directory.Delete(ReportFolder, true);
            }
        }

        /// <summary>
        /// Row 1 is the header, row 2 repeats per data row, row 3 totals the amounts.
        /// </summary>
        private string WriteTemplate(string extension)
        {
            IWorkbook wb = extension == "xls" ? (IWorkbook)new HSSFWorkbook() : new XSSFWorkbook();
            ISheet sheet = wb.CreateSheet("Report");
            string[][] cells = { new[] { "Customer", "Amount" }, new[] { "%Name%", "%Amount%" }, new[] { "Total", "[SUM(Amount)]" } };
            for (int r = 0; r < cells.Length; r++)
            {
                IRow row = sheet.CreateRow(r);
                for (int c = 0; c < cells[r].Length; c++)
                {
                    row.CreateCell(c).SetCellValue(cells[r][c]);
                }
            }
            string path = Path.Combine(folder, templateName + "." + extension);
            using (var stream = File.Create(path))
            {
                wb.Write(stream);
            }

            var settings = new GroupLevel { HeaderRegion = "A1:B1", ItemRepeatRegion = "A2:B2", FooterRegion = "A3:B3" };
            using (var stream = File.Create(Path.Combine(folder, templateName + ".s.xml")))
            {
                GroupLevel.XmlSerializer.Serialize(stream, settings);
            }
            return path;
        }

        [Theory]
        [InlineData("xlsx")]    // through the Excel host (ComReportingExport)
        [InlineData("xls")]     // through the Excel file library (BiffReportingExport)
        public void ReportRepeatsItemRowPerDataRowAndTotalsTheFooter(string extension)
        {
            var dt = new DataTable("Sales");
            dt.Columns.Add("Name", typeof(string));
            dt.Columns.Add("Amount", typeof(decimal));
            dt.Rows.Add("Anna Berg", 100m);
            dt.Rows.Add("Carl Dahl", 250.5m);
            dt.Rows.Add("Eva Frost", 49.5m);

            IExcelReportingFactory factory;
            GCF.GetService(out factory);
            using (var data = new DataInfo { DataTable = dt, SourceTemplate = WriteTemplate(extension) })
            {
                resultPath = factory.Merge(data);
            }

            Assert.Equal(ReportFolder, Path.GetDirectoryName(resultPath));
            Assert.Equal("." + extension, Path.GetExtension(resultPath));
            IWorkbook wb;
            using (var stream = File.OpenRead(resultPath))
            {
                wb = WorkbookFactory.Create(stream);
            }
            ISheet sheet = wb.GetSheetAt(0);
            Assert.Equal("Customer", sheet.GetRow(0).GetCell(0).StringCellValue);
            Assert.Equal("Anna Berg", sheet.GetRow(1).GetCell(0).StringCellValue);
            Assert.Equal(100, sheet.GetRow(1).GetCell(1).NumericCellValue);
            Assert.Equal("Carl Dahl", sheet.GetRow(2).GetCell(0).StringCellValue);
            Assert.Equal("Eva Frost", sheet.GetRow(3).GetCell(0).StringCellValue);
            Assert.Equal(49.5, sheet.GetRow(3).GetCell(1).NumericCellValue);
            Assert.Equal("Total", sheet.GetRow(4).GetCell(0).StringCellValue);
            Assert.Equal(400, sheet.GetRow(4).GetCell(1).NumericCellValue);
        }
    }
}
