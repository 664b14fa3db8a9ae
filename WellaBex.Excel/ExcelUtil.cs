/*
 * Converts between Excel workbooks and ADO.NET DataTables using the Infragistics Excel library. On
 * import, a workbook is loaded from a stream and each target worksheet is found by name or by
 * index. WorksheetInfo then finds the first row holding text and treats it as the header row.
 * Every later row, up to the last row present, is copied cell by cell through GetValue into a
 * DataTable, and cell errors become user-facing exceptions. On export, one DataTable becomes one
 * worksheet: a bold caption row, column number formats taken from a "grid_fmt" extended property,
 * the column name or the data type, then one sheet row per data row.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Linq;
using System.Globalization;
using System.Data;
using System.Text.RegularExpressions;
using Infragistics.Documents.Excel;

using GCF;
using WellaBex.Excel.Properties;
namespace WellaBex.Excel
{
    /// <summary>
    /// Describes one worksheet to import and receives the loaded table; ReadDataTables looks the
    /// sheet up by Name first and falls back to Index.
    /// </summary>
    public class TableData
    {
        /// <summary>
        /// Target table; when null, ReadDataTables creates an empty one and stores it here before
        /// loading rows.
        /// </summary>
        public DataTable DataTable { get; set; }
        /// <summary>
        /// Zero-based worksheet position, used only when Name is empty or matches no sheet and the
        /// value lies within the sheet count.
        /// </summary>
        public int Index
        {
            get { return _index; }
            set { _index = value; }
        }
        /// <summary>
        /// Worksheet name, matched ignoring case under the current culture; null or empty skips the
        /// name lookup.
        /// </summary>
        public string Name { get; set; }
        /// <summary>
        /// Keys are DataTable column ordinals and values are one-based sheet column numbers; a
        /// value of 0 or below marks the column as not imported. When null, columns are matched by
        /// header text instead.
        /// </summary>
        public Dictionary<int, int> MappedColumns { get; set; }

        /// <summary>
        /// Defaults to -1 so that, with no name and no index set, no worksheet is selected and the
        /// entry is skipped.
        /// </summary>
        private int _index = -1;
    }

    /// <summary>
    /// Utility helpers to model excel files as DataTable objects. 
    /// notice: conflicts with Microsoft.Office.Interop.Excel. 
    /// </summary>
    public static class ExcelHelper
    {
        /// <summary>
        /// One shared instance returned by DefaultImportPolicies; because the property is settable,
        /// changing it affects every caller that uses the defaults.
        /// </summary>
        private static readonly ExcelImportPolicies defaultImportPolicies = new ExcelImportPolicies() { AllowBrokenFormulasAsText = true }; 

        /// <summary>
        /// Fallback number formats for export, keyed by column data type; they are used only when
        /// grid_fmt gives no format and the column name does not end in "Percent". Types not
        /// listed, such as DateTime, get no column format.
        /// </summary>
        private static readonly Dictionary<Type, string> excelFormatStrings = new Dictionary<Type, string>()
        {
             { typeof(string), "@" },
             { typeof(Int32), "#" },
             { typeof(Int64), "#" },
             { typeof(UInt32), "#" },
             { typeof(UInt64), "#" },
             { typeof(Byte), "#" },
             { typeof(SByte), "#" },
             { typeof(Decimal), "0.00" },
             { typeof(Double), "0.00" },
             { typeof(Single), "0.00" }
        };

        /// <summary>
        /// Same as the overload below, but uses the shared DefaultImportPolicies, so formulas with
        /// unknown function names are imported as text.
        /// </summary>
        public static void ReadDataTables(Stream excelStream, ref TableData[] data)
        {
            ReadDataTables(excelStream, DefaultImportPolicies, ref data);
        }

        /// <summary>
        /// Open a .XLS or .Xlsx file and load its worksheets as the tables specified by 'data' (or as new
        /// tables if 'data' is null). 
        /// </summary>
        public static void ReadDataTables(Stream excelStream, ExcelImportPolicies policies, ref TableData[] data)
        {
            // Any load failure surfaces as an ApplicationException raised by ReadWorkbook.
            Workbook wb = ReadWorkbook(excelStream);

            // When the caller supplies descriptors, they are filled in place and the array
            // reference itself is not replaced.
            if (data != null)
            {
                foreach (TableData td in data)
                {
                    Worksheet ws;

                    if (!string.IsNullOrEmpty(td.Name)) {
                        ws = wb.Worksheets.FirstOrDefault(w => w.Name.Equals(td.Name, StringComparison.CurrentCultureIgnoreCase));
                    }
                    else {
                        ws = null;
                    }

                    // The index is tried only if the name lookup found nothing, so a valid name
                    // always takes precedence over Index.
                    if (ws == null && td.Index >= 0 && td.Index < wb.Worksheets.Count)
                    {
                        ws = wb.Worksheets[td.Index];
                    }

                    // A descriptor that matches no sheet is left untouched, and its DataTable
                    // stays null if it was null.
                    if (ws != null)
                    {
                        if (td.DataTable == null)
                        {
                            td.DataTable = new DataTable();
                        }
                        ReadDataTable(td.DataTable, ws, td.MappedColumns, policies);
                    }
                }
                return;
            }


            // With no descriptors, one TableData is built per worksheet in workbook order. Name
            // and MappedColumns stay null and Index stays -1, so callers can only tell the sheets
            // apart by their position in the array.
            data = wb.Worksheets.Select(w =>
                {
                    DataTable dt = new DataTable();

                    TableData tdata = new TableData {
                        DataTable = dt
                    };
                    // A null mapping makes ReadDataTable create columns from the sheet's header
                    // row, because the new table has none.
                    ReadDataTable(dt, w, null, policies);

                    return tdata;
                }).ToArray();
        }

        /// <summary>
        /// The ExcelImportPolicies to use if none are passed in. You can add more policies if needed. 
        /// </summary>
        public static ExcelImportPolicies DefaultImportPolicies
        {
            // Used by the two-argument ReadDataTables overload.
            get { return defaultImportPolicies; }
        }

        /// <summary>
        /// Fills dt with rows from ws. It first builds columnMapping from each DataColumn to a
        /// zero-based sheet column, then reads every row below the header row. Rows whose mapped
        /// cells are all empty are dropped.
        /// </summary>
        private static void ReadDataTable(DataTable dt, Worksheet ws, Dictionary<int, int> dictMapping, ExcelImportPolicies policies)
        {
            // Built from either the header row or the caller's mapping; only columns in this
            // dictionary receive values.
            Dictionary<DataColumn, int> columnMapping = new Dictionary<DataColumn,int>();

            if (dictMapping == null)
            {
                // An empty table gets one column per header; a table that already has columns only
                // receives sheet columns whose header matches an existing column name.
                bool noColumns = dt.Columns.Count == 0;

                // Headers come from the first sheet row that contains any text; cells in that row
                // without text get names such as "Column_3".
                string[] columnHeaders = new WorksheetInfo(ws).ColumnHeaders;
                for(int i = 0; i < columnHeaders.Length; i++)
                {
                    DataColumn col;

                    if (noColumns)
                    {
                        col = new DataColumn(columnHeaders[i]);
                        dt.Columns.Add(col);
                    }
                    else if (dt.Columns.Contains(columnHeaders[i]))
                    {
                        col = dt.Columns[columnHeaders[i]];
                    }
                    else
                    {
                        col = null;
                    }

                    if (col != null)
                    {
                        columnMapping.Add(col, i);
                    }
                }
            }
            else
            {
                foreach (KeyValuePair<int, int> cm in dictMapping)
                {
                    // Converts the one-based sheet column to the zero-based cell index; for
                    // example, entry {2: 1} loads sheet column A into table column 2.
                    if (cm.Value > 0)
                    {
                        columnMapping.Add(dt.Columns[cm.Key], cm.Value - 1);
                    }
                    else
                    {
                        // Marks the column so later code can tell it was deliberately left out of
                        // the import; it receives no value.
                        dt.Columns[cm.Key].ExtendedProperties.Add("ExcludedFromMapping", true);
                    }
                }
            }
          

            // Nothing is read when the table has no columns or no column could be mapped, for
            // example when the sheet has no row with text.
            if (dt.Columns.Count > 0)
            {
                if (columnMapping.Count > 0)
                {
                    // LOAD THE ACTUAL DATA

                    WorksheetInfo info = new WorksheetInfo(ws);
                    

                    // A fresh WorksheetInfo gives the header row as StartRow, so data begins one
                    // row below it. That header row is skipped even when an explicit mapping is
                    // used. EndRow is the highest row index present, and that row is included.
                    for (int rowIndex = info.StartRow + 1; rowIndex <= info.EndRow; rowIndex++)
                    {
                        WorksheetRow row = ws.Rows[rowIndex];
                        DataRow dr = dt.NewRow();
                        // Becomes true once any mapped cell yields a non-null value; GetValue
                        // already turns empty strings into null.
                        bool notNull = false;

                        foreach (KeyValuePair<DataColumn, int> kvp in columnMapping)
                        {
                            WorksheetCell cell = null;

                            try
                            {
                                cell = row.Cells[kvp.Value];

                                // GetValue returns DateTime for date-formatted numbers, text for
                                // strings, null for blanks and the raw cell value otherwise,
                                // including ErrorValue for cell errors.
                                object value = GetValue(cell);

                                ErrorValue error = value as ErrorValue;

                                // Each known Excel error maps to a localized message, and the
                                // message is wrapped again in the catch below. Only an unknown
                                // function name can be let through.
                                if (error != null)
                                {
                                    if (error == ErrorValue.ArgumentOrFunctionNotAvailable)
                                    {
                                        throw new InvalidOperationException(WellaBex.Excel.Properties.Resources.ArgumentOrFunctionNotAvailable);
                                    }

                                    if (error == ErrorValue.Circularity)
                                    {
                                        throw new InvalidOperationException(WellaBex.Excel.Properties.Resources.Circularity);
                                    }

                                    if (error == ErrorValue.DivisionByZero)
                                    {
                                        throw new InvalidOperationException(WellaBex.Excel.Properties.Resources.DivisionByZero);
                                    }

                                    if (error == ErrorValue.EmptyCellRangeIntersection)
                                    {
                                        throw new InvalidOperationException(WellaBex.Excel.Properties.Resources.EmptyCellRangeIntersection);
                                    }

                                    if (error == ErrorValue.InvalidCellReference)
                                    {
                                        throw new InvalidOperationException(WellaBex.Excel.Properties.Resources.InvalidCellReference);
                                    }

                                    if (error == ErrorValue.ValueRangeOverflow)
                                    {
                                        throw new InvalidOperationException(WellaBex.Excel.Properties.Resources.ValueRangeOverflow);
                                    }

                                    if (error == ErrorValue.WrongFunctionName)
                                    {
                                        // Under this policy the formula's own text is stored
                                        // instead of the error, and clearing error stops the
                                        // generic throw further down.
                                        if (policies != null && policies.AllowBrokenFormulasAsText && cell.Formula != null)
                                        {
                                            value = cell.Formula.ToString();                                            
                                            error = null;
                                        }
                                        else
                                        {
                                            throw new InvalidOperationException(WellaBex.Excel.Properties.Resources.WrongFunctionName);
                                        }
                                    }

                                    if (error == ErrorValue.WrongOperandType)
                                    {
                                        throw new InvalidOperationException(WellaBex.Excel.Properties.Resources.WrongOperandType);
                                    }

                                    // Any error value not handled above is reported with the
                                    // library's own text for it.
                                    if (error != null)
                                    {
                                        throw new InvalidOperationException(error.ToString());
                                    }
                                }

                                // Can throw if the value does not fit the column's DataType; that
                                // failure is reported through the same catch as cell errors.
                                dr[kvp.Key] = value;

                                if (!notNull)
                                {
                                    if (value != null)
                                    {
                                        notNull = true;
                                    }
                                }
                            }
                            catch (Exception ex)
                            {
                                // Builds a description of the failing cell for the message: the
                                // formula text if there is one, otherwise the displayed text. If
                                // reading either fails, that exception's message is used instead.
                                string formula = "";

                                try
                                {
                                    if (cell != null)
                                    {
                                        try
                                        {
                                            Formula f = cell.Formula;
                                            if (f != null)
                                            {
                                                formula = f.ToString();
                                            }
                                        }
                                        catch
                                        {
                                        }

                                        if (string.IsNullOrEmpty(formula)) {
                                            formula = cell.GetText(TextFormatMode.IgnoreCellWidth);
                                        }
                                    }
                                }
                                catch (Exception formulaEx)
                                {
                                    formula = formulaEx.Message;
                                }

                                // Row and column are reported one-based, as Excel shows them; a
                                // failure at rowIndex 4 and cell index 2 is reported as row 5,
                                // column 3. The first failing cell aborts the whole import.
                                throw new NotifyUserException(
                                    Format(Resources.UnableToImportValue, rowIndex + 1, kvp.Value + 1, formula, ex.Message),
                                    ex);

                            }
                        }

                        // Fully blank rows inside the used range are not added, so row counts can
                        // be lower than EndRow minus StartRow.
                        if (notNull)
                        {
                            dt.Rows.Add(dr);
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Formats resource messages with the current culture.
        /// </summary>
        private static string Format(string message, params object[] pars)
        {
            return string.Format(CultureInfo.CurrentCulture, message, pars);
        }

        /// <summary>
        /// This will return the appropriate excel format version based
        /// on the incoming filename
        /// </summary>
        /// <param name="fileName"></param>
        /// <returns></returns>
        public static ExcelWorkbookFormat? GetWorkbookFormat(string fileName)
        {
            // Stays null when the library cannot tell the format from the file name or returns a
            // format not listed below.
            ExcelWorkbookFormat? ret = null;
            WorkbookFormat? format = Infragistics.Documents.Excel.Workbook.GetWorkbookFormat(fileName);

            if (format != null)
            {
                switch (format.Value)
                {
                    case WorkbookFormat.Excel2007:
                    case WorkbookFormat.Excel2007MacroEnabled:
                    case WorkbookFormat.Excel2007MacroEnabledTemplate:
                    case WorkbookFormat.Excel2007Template:
                        ret = ExcelWorkbookFormat.Excel2007;
                        break;
                    case WorkbookFormat.Excel97To2003:
                    case WorkbookFormat.Excel97To2003Template:
                        ret = ExcelWorkbookFormat.Legacy2003;
                        break;
                }
            }

            return ret;
        }

        /// <summary>
        /// Writes each column caption into the title row and applies a column format for the short
        /// grid_fmt codes. It also gives every column the same fixed width.
        /// WriteDataTableToExcelFile runs its own format pass afterwards, and any format that pass
        /// sets replaces the one set here.
        /// </summary>
        private static void FixWorksheetColumn(Worksheet ws, DataTable source, WorksheetRow titleRow)
        {
            int colIdx = 0;
            foreach (DataColumn dc in source.Columns)
            {
                titleRow.Cells[colIdx].Value = dc.Caption;
                // The value is compared as is, without removing a "{0:...}" wrapper, so "{0:C2}"
                // reaches the default case here and gets no format.
                if (dc.ExtendedProperties.ContainsKey("grid_fmt")) 
                {
                    string fmt = dc.ExtendedProperties["grid_fmt"] as string;
                    if (!string.IsNullOrEmpty(fmt))
                    {
                        string excelFmt = null;
                        switch (fmt)
                        {
                            case "c":
                                excelFmt = @"$* #,#0.00";
                                break;
                            case "d":
                                excelFmt = @"m/d/yyyy";
                                break;
                            case "C0":
                                excelFmt = @"$* #,##0";
                                break;
                            case "C1":
                                excelFmt = @"$* #,##0.0";
                                break;
                            case "C2":
                                excelFmt = @"$* #,##0.00";
                                break;
                            case "N":
                                excelFmt = @"#,##0.00";
                                break;

                            case "G":
                                excelFmt = @"General";
                                break;
                            case "P0":
                                excelFmt = @"0%";
                                break;
                            case "P1":
                                excelFmt = @"0.0%";
                                break;
                            case "P2":
                                excelFmt = @"0.00%";
                                break;
                            default:
                                // Only strings made of digits, dots and percent signs pass through
                                // unchanged; for example "0.0%" is kept but "#,##0" is ignored.
                                if (Regex.IsMatch(fmt, @"^[\d\.%]+$"))
                                {
                                    excelFmt = fmt;
                                }
                                break;
                        }

                        if (!string.IsNullOrEmpty(excelFmt)) {
                            ws.Columns[colIdx].CellFormat.FormatString = excelFmt;
                        }
                    }
                }
                ws.Columns[colIdx].Width = 5120;
                ++colIdx;
            }
        }

        /// <summary>
        /// Writes source as a single worksheet to output. Row 0 holds the bold captions and data
        /// starts at row 1, one sheet row per DataRow. Any ExcelWorkbookFormat other than Excel2007
        /// produces an Excel 97-2003 workbook.
        /// </summary>
        public static void WriteDataTableToExcelFile(DataTable source, Stream output, ExcelWorkbookFormat workbookFormat)
        {
            if (source == null)
            {
                throw new ArgumentNullException("source");
            }

            Workbook wb;

            switch (workbookFormat)
            {
                case ExcelWorkbookFormat.Excel2007:
                    wb = new Workbook(WorkbookFormat.Excel2007);
                    break;
                default:
                    wb = new Workbook(WorkbookFormat.Excel97To2003);
                    break;
            }

            Worksheet ws = null;


            try
            {
                string mysheet = source.TableName;

                // An empty TableName or a failure while adding the sheet leaves ws null, so the
                // sheet is named "Table" instead.
                if (!string.IsNullOrEmpty(mysheet))
                {
                    // Work around because Excel freaks out about the length of the worksheet name 
                    // > 32 chars. The actual limit is 31 chars, so chop it down
                    if (mysheet.Length > 31)
                    {
                        mysheet = mysheet.Substring(0, 31);
                    }

                    ws = wb.Worksheets.Add(mysheet);
                }
            }
            catch (Exception ex)
            {
                // The error is logged and the export goes on with the fallback sheet name.
                LogService.Log(ex, source.TableName);
            }

            if (ws == null)
            {
                ws = wb.Worksheets.Add("Table");
            }

            WorksheetRow titleRow = ws.Rows[0];
            titleRow.CellFormat.Font.Bold = ExcelDefaultableBoolean.True;

            // Must run before the format loop below, which overwrites FormatString for any column
            // where it finds a format.
            FixWorksheetColumn(ws, source, titleRow);

            int wsRow = 1;
            for (int i = 0; i < source.Columns.Count; i++)
            {
                DataColumn dc = source.Columns[i];
                string excelFormat = null;

                // Check if there is a formatting specification:
                if (dc.ExtendedProperties.ContainsKey("grid_fmt"))
                {
                    string jscriptFmt = dc.ExtendedProperties["grid_fmt"] as string;
                    if (jscriptFmt != null)
                    {
                        // Strips a composite-format wrapper, for example "{0:P2}" becomes "P2" and
                        // "{0:}" becomes an empty string.
                        if (jscriptFmt.StartsWith("{0:") && jscriptFmt.EndsWith("}"))
                        {
                            jscriptFmt = jscriptFmt.Substring(3, jscriptFmt.Length - 4);
                        }
                        bool currency = false;
                        switch (jscriptFmt)
                        {
                            // Reached for grid_fmt "" or "{0:}" and marks the column as text.
                            case "":
                                excelFormat = "@";
                                break;
                            // Codes not listed here, for example "c" or "G", fall to the default
                            // and leave excelFormat null, so the name and type fallback below
                            // applies.
                            case "N":
                                excelFormat = "0";
                                break;
                            case "N1":
                                excelFormat = "0.0";
                                break;
                            case "N2":
                                excelFormat = "0.00";
                                break;
                            case "C0":
                                currency = true;
                                excelFormat = "0";
                                break;
                            case "C2":
                                currency = true;
                                excelFormat = "0.00";
                                break;
                            case "P":
                                excelFormat = "0.#######%";
                                break;
                            case "P0":
                                excelFormat = "0%";
                                break;
                            case "P1":
                                excelFormat = "0.0%";
                                break;
                            case "P2":
                                excelFormat = "0.00%";
                                break;
                            default:
                                break;
                        }
                        // Wraps the number format in a literal "$" placed after the culture's
                        // CurrencyPositivePattern. For example, pattern 3 with C2 gives "0.00 $";
                        // the culture's own currency symbol is not used.
                        if (currency)
                        {
                            // This is one ugly thing we need to do, since the pattern index doesn't directly map
                            // to a format string. But considering that the index values don't seem like they will change this is not a risk
                            NumberFormatInfo nfi = CultureInfo.CurrentCulture.NumberFormat;
                            string patternFmt;
                            switch (nfi.CurrencyPositivePattern)
                            {
                                case 1:
                                    patternFmt = "n$";
                                    break;
                                case 2:
                                    patternFmt = "$ n";
                                    break;
                                case 3:
                                    patternFmt = "n $";
                                    break;
                                default:
                                    patternFmt = "$n";
                                    break;
                            }

                            excelFormat = patternFmt.Replace("n", excelFormat);
                        }
                    }
                }

                if (excelFormat == null)
                {
                    Type dcType = dc.DataType;
                    // A name ending in "Percent", in any case, gets a percent format whatever its
                    // data type, for example "GrowthPercent" gets "0.00%".
                    if (dc.ColumnName.EndsWith("Percent", StringComparison.OrdinalIgnoreCase))
                    {
                        excelFormat = "0.00%";
                    }
                    else
                    {
                        if (excelFormatStrings.ContainsKey(dcType))
                        {
                            excelFormat = excelFormatStrings[dcType];
                        }
                    }
                }

                // Replaces any format FixWorksheetColumn set. For example, a decimal column with
                // grid_fmt "c" first gets the currency format and then "0.00" from the type table.
                if (excelFormat != null)
                {
                    WorksheetColumn ec = ws.Columns[i];
                    ec.CellFormat.FormatString = excelFormat;
                }

            }

            foreach (DataRow dr in source.Rows)
            {
                WorksheetRow wsr = ws.Rows[wsRow++];

                object[] drValues = dr.ItemArray;

                // Cells of columns with a recorded error hold the error message in italics instead
                // of the value.
                DataColumn[] columnsInError = dr.GetColumnsInError();

                // The ordinals are looked up once per row, then checked for each cell.
                int[] columnsInErrorOrdinals = columnsInError == null ? null : columnsInError.Select(c => c.Ordinal).ToArray();
                
                for (int ci = 0; ci < drValues.Length; ci++)
                {
                    if (columnsInErrorOrdinals != null && columnsInErrorOrdinals.Contains(ci))
                    {
                        //Show content of column in error but don't export actual value.
                        WorksheetCell cell = wsr.Cells[ci];
                        cell.Value = dr.GetColumnError(ci);
                        cell.CellFormat.Font.Italic = ExcelDefaultableBoolean.True;
                        
                        continue;
                    }

                    object value = drValues[ci];

                    // Null and DBNull leave the cell empty.
                    if (value != null && value != DBNull.Value)
                    {
                        try
                        {
                            string stringValue = value as string;

                            // TimeSpan is written as its string form and not as a number.
                            if (value is TimeSpan) {
                                value = value.ToString();
                            }

                            // Longer strings are cut to 32767 characters, the most an Excel cell
                            // can hold.
                            if (stringValue != null && stringValue.Length > 32767) {
                                value = stringValue.Substring(0, 32767);
                            }
                            wsr.Cells[ci].Value = value;
                        }
                        catch (Exception ex)
                        {
                            // One cell that cannot be written is marked in place; the export is
                            // not stopped.
                            wsr.Cells[ci].Value = "#ERROR#: " + ex.Message;
                        }
                    }
                }
            }

            // The whole workbook is built in memory and written to the stream only at the end.
            wb.Save(output);
        }

        /// <summary>
        /// Loads the whole workbook from the stream and wraps any failure in an
        /// ApplicationException, keeping the cause as its inner exception.
        /// </summary>
        private static Workbook ReadWorkbook(Stream excelStream)
        {
            try
            {
                return Workbook.Load(excelStream);
            }
            catch (Exception e)
            {
                throw new ApplicationException("Unable to read Excel workbook", e);
            }
        }

        /// <summary>
        /// Lists the sheets with their row range and header names, for example so a caller can fill
        /// TableData names and mappings before importing.
        /// </summary>
        public static WorksheetInfo[] GetExcelSheets(Stream excelStream)
        {
            Workbook wb = ReadWorkbook(excelStream);

            return wb.Worksheets.Select(w => new WorksheetInfo(w)).ToArray();
        }

        /// <summary>
        /// Turns a cell value into what the importer stores: null for missing or empty text, plain
        /// text for rich text, DateTime for numbers shown with a date or time format, and the raw
        /// value otherwise.
        /// </summary>
        internal static object GetValue(WorksheetCell cell)
        {
            object value = cell.Value;

            if (value == null || value == DBNull.Value)
            {
                return null;
            }

            FormattedString formattedString = value as FormattedString;
            if (formattedString != null)
            {
                string text = formattedString.UnformattedString;
                if(!string.IsNullOrEmpty(text))
                {
                    return text;
                }
                // Empty rich text counts as blank, the same as an empty plain string.
                return null;
            }

            string s = value as string;
            if (s != null)
            {
                if (!string.IsNullOrEmpty(s))
                {
                    return s;
                }
                return null;
            }

            if (value is double)
            {                
                IWorksheetCellFormat format = cell.CellFormat;                
                if (format != null && !string.IsNullOrEmpty(format.FormatString))
                {
                    // A number counts as a date when its format contains yy, mm, dd, hh or ss, or
                    // a slash or colon. Time-only formats such as "hh:mm" also produce a DateTime:
                    // 0.5 becomes noon on the day FromOADate treats as zero.
                    if(Regex.IsMatch(format.FormatString, @"yy|mm|dd|hh|ss|[/:]"))
                    {                        
                        DateSystem dateSystem = cell.Worksheet.Workbook.DateSystem;
                        DateTime dt;                         
                        
                        switch (dateSystem)
                        {
                            case DateSystem.Excel1900:
                                dt = DateTime.FromOADate((double)value);
                                break;
                            case DateSystem.Excel1904:
                                // In the 1904 system the number counts days from that base; for
                                // example 1.5 gives one and a half days after it.
                                dt = new DateTime(1904, 1, 1).AddDays((double)value);
                                break;
                            default:
                                // A date system other than these two stops the import, and the
                                // exception is reported as that cell's failure.
                                throw new NotSupportedException(string.Format(CultureInfo.CurrentCulture,
                                      "Workbook's Date System not supported: {0}", cell.Worksheet.Workbook.DateSystem));
                        }                        
                        return dt;                        
                    }
                }
            }

            return value;
        }
    }

    /// <summary>
    /// Options for ReadDataTables; null policies behave as if every option were false.
    /// </summary>
    public class ExcelImportPolicies
    {
        /// <summary>
        /// When true, a cell showing an unknown-function-name error is imported as its formula text
        /// and does not stop the import.
        /// </summary>
        public bool AllowBrokenFormulasAsText { get; set; }
    }

    /// <summary>
    /// Describes a worksheet's used area and its header row: StartRow is the header row, EndRow the
    /// last row present, and ColumnHeaders one name per column from 0 to EndColumn.
    /// </summary>
    public struct WorksheetInfo
    {
        private string name;
        private int startRow;
        private int startColumn;
        private int endRow;
        private int endColumn;
        private string[] columnHeaders;

        public string Name
        {
            get { return name; }
            set { name = value; }
        }

        public int StartRow
        {
            get { return startRow; }
            set { startRow = value; }
        }

        public int StartColumn
        {
            get { return startColumn; }
            set { startColumn = value; }
        }

        public int EndRow
        {
            get { return endRow; }
            set { endRow = value; }
        }

        public int EndColumn
        {
            get { return endColumn; }
            set { endColumn = value; }
        }

        public string[] ColumnHeaders
        {
            get { return columnHeaders; }
            set { columnHeaders = value; }
        }

        /// <summary>
        /// Scans rows downward from the first row present until one contains a cell whose value
        /// reads as text, and takes that row as the header row. If no row qualifies, StartRow ends
        /// one past EndRow and ColumnHeaders is empty.
        /// </summary>
        internal WorksheetInfo(Worksheet w)
        {
            name = w.Name;

            // Row indexes come only from rows in the collection, so blank rows above the data do
            // not move StartRow to 0.
            if (w.Rows.Any())
            {
                startRow = w.Rows.Min(r => r.Index);
                endRow = w.Rows.Max(r => r.Index);
            }
            else
            {
                startRow = 0;
                endRow = 0;
            }

            // Both branches set 0, so headers and imports always start at column A.
            if (w.Columns.Any())
            {
                // For some reason Excel is not reporting back the correct start columns, it always start at 0
                startColumn = 0;
            }
            else
            {
                // For some reason Excel is not reporting back the correct start columns, it always start at 0
                startColumn = 0;
            }

            string[] columnHeaders = null;

            int lastColumn = 0;
            // startRow moves forward with each row that has no text, so after the loop it marks
            // the header row that was found.
            while (startRow <= endRow)
            {
                WorksheetCellCollection wcc = w.Rows[startRow].Cells;

                if (wcc.Any())
                {
                    lastColumn = wcc.Max(c => c.ColumnIndex);

                    List<string> ch = new List<string>();

                    bool anyValues = false;

                    for (int i = startColumn; i <= lastColumn; i++)
                    {
                        // Only text counts as a header: numbers, dates and blanks give null and
                        // get a generated name. For example, cells "Name", blank and 42 give
                        // ["Name", "Column_1", "Column_2"].
                        string header = ExcelHelper.GetValue(wcc[i]) as string;

                        if (!string.IsNullOrEmpty(header))
                        {
                            anyValues = true;
                        }
                        ch.Add(header ?? string.Format(CultureInfo.InvariantCulture, "Column_{0}", i));
                    }

                    // A row with cells but no text is skipped, and the next row is tried.
                    if (anyValues)
                    {
                        columnHeaders = ch.ToArray();
                        break;
                    }
                }

                startRow++;
            }

            // After a successful scan this is the highest cell column in the header row. If no
            // header was found, it is that of the last row that had cells.
            endColumn = lastColumn;

            // Never null, so callers can iterate the headers without checking.
            this.columnHeaders = columnHeaders ?? new string[0];
        }
    }
}
