using System;
using System.Data;
using System.IO;
using System.Linq;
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
        /// By default row 1 is the header, row 2 repeats per data row, row 3 totals the amounts. A
        /// cell text that starts with "=" is written as a formula.
        /// </summary>
        private string WriteTemplate(string extension, string[][] cells = null, GroupLevel settings = null)
        {
            IWorkbook wb = extension == "xls" ? (IWorkbook)new HSSFWorkbook() : new XSSFWorkbook();
            ISheet sheet = wb.CreateSheet("Report");
            cells = cells ?? new[] { new[] { "Customer", "Amount" }, new[] { "%Name%", "%Amount%" }, new[] { "Total", "[SUM(Amount)]" } };
            for (int r = 0; r < cells.Length; r++)
            {
                IRow row = sheet.CreateRow(r);
                for (int c = 0; c < cells[r].Length; c++)
                {
                    if (cells[r][c].StartsWith("="))
                        row.CreateCell(c).SetCellFormula(cells[r][c].Substring(1));
                    else
                        row.CreateCell(c).SetCellValue(cells[r][c]);
                }
            }
            string path = Path.Combine(folder, templateName + "." + extension);
            using (var stream = File.Create(path))
            {
                wb.Write(stream);
            }

            settings = settings ?? new GroupLevel { HeaderRegion = "A1:B1", ItemRepeatRegion = "A2:B2", FooterRegion = "A3:B3" };
            using (var stream = File.Create(Path.Combine(folder, templateName + ".s.xml")))
            {
                GroupLevel.XmlSerializer.Serialize(stream, settings);
            }
            return path;
        }

        /// <summary>Merges data into the template as the report command does and opens the result's sheet.</summary>
        private ISheet MergeReport(DataTable dt, string template, Converter<object[], object> resolve = null)
        {
            IExcelReportingFactory factory;
            GCF.GetService(out factory);
            using (var data = new DataInfo { DataTable = dt, SourceTemplate = template, GetAssociatedObject = resolve })
            {
                resultPath = factory.Merge(data);
            }
            using (var stream = File.OpenRead(resultPath))
            {
                return WorkbookFactory.Create(stream).GetSheetAt(0);
            }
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

        [Fact]
        public void CellWithTwoFieldsGetsBothValues()
        {
            var dt = new DataTable("Contacts");
            dt.Columns.Add("First", typeof(string));
            dt.Columns.Add("Last", typeof(string));
            dt.Rows.Add("Anna", "Berg");
            var settings = new GroupLevel { ItemRepeatRegion = "A1:A1" };

            ISheet sheet = MergeReport(dt, WriteTemplate("xls", new[] { new[] { "%First% %Last%" } }, settings));

            Assert.Equal("Anna Berg", sheet.GetRow(0).GetCell(0).StringCellValue);
        }

        [Fact]
        public void ItemRowFormulaKeepsReferenceToOtherRowEndingInTheSameDigit()
        {
            var dt = new DataTable("Sales");
            dt.Columns.Add("Amount", typeof(decimal));
            dt.Rows.Add(100m);
            dt.Rows.Add(250m);
            var settings = new GroupLevel { ItemRepeatRegion = "A2:B2" };

            ISheet sheet = MergeReport(dt, WriteTemplate("xls", new[] { new[] { "Amount", "Net" }, new[] { "%Amount%", "=A2*$E$12" } }, settings));

            Assert.Equal("A3*$E$12", sheet.GetRow(2).GetCell(1).CellFormula);
        }

        [Fact]
        public void ThreeLevelGroupsListOnlyTheirOwnRows()
        {
            var dt = new DataTable("Contacts");
            dt.Columns.Add("Region", typeof(string));
            dt.Columns.Add("Account", typeof(string));
            dt.Columns.Add("Contact", typeof(string));
            dt.Rows.Add("North", "Acme", "Ann");
            dt.Rows.Add("North", "Acme", "Bob");
            dt.Rows.Add("North", "Beta", "Cid");
            var contacts = new GroupLevel { FieldKeys = new[] { "Contact" }, ItemRepeatRegion = "A3:C3" };
            var accounts = new GroupLevel { FieldKeys = new[] { "Account" }, ItemRepeatRegion = "A2:C2", NestedLevels = new[] { new ChildGroupLevel { Child = contacts } } };
            var settings = new GroupLevel { FieldKeys = new[] { "Region" }, ItemRepeatRegion = "A1:C1", NestedLevels = new[] { new ChildGroupLevel { Child = accounts } } };
            string[][] cells = { new[] { "%Region%", "", "" }, new[] { "", "%Account%", "" }, new[] { "", "", "%Contact%" } };

            ISheet sheet = MergeReport(dt, WriteTemplate("xls", cells, settings));

            var listed = Enumerable.Range(0, sheet.LastRowNum + 1).SelectMany(r => sheet.GetRow(r).Cells).Select(c => c.StringCellValue);
            Assert.Equal("North Acme Ann Bob Beta Cid", string.Join(" ", listed.Where(v => v != "")));
        }

        [Fact]
        public void ObjectColumnCallsMethodWithDecimalArgumentAndReadsPropertyOfResult()
        {
            var dt = new DataTable("Tasks");
            dt.Columns.Add("Name", typeof(string));
            dt.Rows.Add("Call Anna");
            var due = new ObjectSource { Method = "SELF", Columns = new[] { new ObjectColumn { Name = "DueDay", Source = "AddDays(1.5).Day" } } };
            var settings = new GroupLevel { FieldKeys = new[] { "Name" }, ItemRepeatRegion = "A1:B1", FillByObject = new[] { due } };

            ISheet sheet = MergeReport(dt, WriteTemplate("xls", new[] { new[] { "%Name%", "%DueDay%" } }, settings),
                keys => new DateTime(2026, 3, 10));

            Assert.Equal(11, sheet.GetRow(0).GetCell(1).NumericCellValue);
        }
    }
}
