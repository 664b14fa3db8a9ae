using System;
using System.Data;
using System.IO;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;
using Xunit;

namespace WellaBex.Excel.Tests
{
    /// <summary>
    /// The grid list export, called as the program's "Export to Excel" does: the view's table is
    /// written by ExcelHelper.WriteDataTableToExcelFile into a new file.
    /// </summary>
    public class ListExportTests : IDisposable
    {
        private readonly string folder = Path.Combine(Path.GetTempPath(), "WellaBexExcelTests_" + Guid.NewGuid().ToString("N"));

        public ListExportTests()
        {
            Directory.CreateDirectory(folder);
        }

        public void Dispose()
        {
            Directory.Delete(folder, true);
        }

        private static DataTable Contacts(string tableName)
        {
            var dt = new DataTable(tableName);
            dt.Columns.Add("Name", typeof(string)).Caption = "Contact name";
            dt.Columns.Add("Visits", typeof(int));
            dt.Columns.Add("Revenue", typeof(decimal));
            dt.Rows.Add("Anna Berg", 3, 1250.5m);
            dt.Rows.Add("Carl Dahl", DBNull.Value, 99m);
            return dt;
        }

        private string Export(DataTable dt, ExcelWorkbookFormat format, string extension)
        {
            string path = Path.Combine(folder, "WellaBexExport." + extension);
            using (var stream = File.Create(path))
            {
                ExcelHelper.WriteDataTableToExcelFile(dt, stream, format);
            }
            return path;
        }

        private static IWorkbook Open(string path)
        {
            using (var stream = File.OpenRead(path))
            {
                return WorkbookFactory.Create(stream);
            }
        }

        [Theory]
        [InlineData(ExcelWorkbookFormat.Legacy2003, "xls", typeof(HSSFWorkbook))]
        [InlineData(ExcelWorkbookFormat.Excel2007, "xlsx", typeof(XSSFWorkbook))]
        public void ExportWritesCaptionsAndRowsInTheChosenFormat(ExcelWorkbookFormat format, string extension, Type fileType)
        {
            IWorkbook wb = Open(Export(Contacts("Contacts"), format, extension));

            Assert.IsType(fileType, wb);
            ISheet sheet = wb.GetSheet("Contacts");
            Assert.NotNull(sheet);
            IRow title = sheet.GetRow(0);
            Assert.Equal(new[] { "Contact name", "Visits", "Revenue" }, new[] { title.GetCell(0).StringCellValue, title.GetCell(1).StringCellValue, title.GetCell(2).StringCellValue });
            Assert.True(wb.GetFontAt(title.GetCell(0).CellStyle.FontIndex).IsBold);

            Assert.Equal("Anna Berg", sheet.GetRow(1).GetCell(0).StringCellValue);
            Assert.Equal(3, sheet.GetRow(1).GetCell(1).NumericCellValue);
            Assert.Equal(1250.5, sheet.GetRow(1).GetCell(2).NumericCellValue);
            Assert.Equal("Carl Dahl", sheet.GetRow(2).GetCell(0).StringCellValue);
            ICell empty = sheet.GetRow(2).GetCell(1);
            Assert.True(empty == null || empty.CellType == CellType.Blank);
            Assert.Equal(99, sheet.GetRow(2).GetCell(2).NumericCellValue);
            Assert.Null(sheet.GetRow(3));
        }

        [Fact]
        public void LongTableNameIsCutAndColumnErrorsReplaceTheirValues()
        {
            DataTable dt = Contacts(new string('L', 40));
            dt.Rows[1].SetColumnError("Revenue", "Revenue not allowed");

            IWorkbook wb = Open(Export(dt, ExcelWorkbookFormat.Legacy2003, "xls"));

            Assert.Equal(new string('L', 31), wb.GetSheetAt(0).SheetName);
            ICell errorCell = wb.GetSheetAt(0).GetRow(2).GetCell(2);
            Assert.Equal("Revenue not allowed", errorCell.StringCellValue);
            Assert.True(wb.GetFontAt(errorCell.CellStyle.FontIndex).IsItalic);
            Assert.Equal(1250.5, wb.GetSheetAt(0).GetRow(1).GetCell(2).NumericCellValue);
        }

        [Fact]
        public void ExportWithoutTableThrows()
        {
            Assert.Throws<ArgumentNullException>(() => ExcelHelper.WriteDataTableToExcelFile(null, new MemoryStream(), ExcelWorkbookFormat.Excel2007));
        }

        /// <summary>
        /// The import forms read a sheet back through ExcelHelper: the header row names the columns.
        /// </summary>
        [Fact]
        public void ExportedListReadsBackThroughTheImport()
        {
            string path = Export(Contacts("Contacts"), ExcelWorkbookFormat.Excel2007, "xlsx");
            var td = new TableData { Name = "contacts" };

            using (var stream = File.OpenRead(path))
            {
                WorksheetInfo sheet = Assert.Single(ExcelHelper.GetExcelSheets(stream));
                Assert.Equal("Contacts", sheet.Name);
            }
            using (var stream = File.OpenRead(path))
            {
                var tables = new[] { td };
                ExcelHelper.ReadDataTables(stream, ref tables);
            }

            Assert.Equal(new[] { "Contact name", "Visits", "Revenue" }, new[] { td.DataTable.Columns[0].ColumnName, td.DataTable.Columns[1].ColumnName, td.DataTable.Columns[2].ColumnName });
            Assert.Equal(2, td.DataTable.Rows.Count);
            Assert.Equal("Anna Berg", td.DataTable.Rows[0][0]);
            Assert.Equal("99", td.DataTable.Rows[1][2]);
        }

        [Fact]
        public void ImportStopsAtAnErrorCellNamingItsPlace()
        {
            var wb = new XSSFWorkbook();
            ISheet sheet = wb.CreateSheet("Contacts");
            sheet.CreateRow(0).CreateCell(0).SetCellValue("Revenue");
            sheet.CreateRow(1).CreateCell(0).SetCellValue(10);
            sheet.CreateRow(2).CreateCell(0).SetCellErrorValue(FormulaError.DIV0.Code);
            var stream = new MemoryStream();
            wb.Write(stream, true);
            stream.Position = 0;
            TableData[] tables = null;

            var ex = Assert.Throws<NotifyUserException>(() => ExcelHelper.ReadDataTables(stream, ref tables));

            Assert.StartsWith("Unable to import value from row 3 column 1", ex.Message);
            Assert.EndsWith("One of the formulas contains an attempted numeric division by zero.", ex.Message);
        }
    }
}
