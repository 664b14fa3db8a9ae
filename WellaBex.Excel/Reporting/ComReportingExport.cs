/*
 * Fills an Excel workbook from a template through COM interop. LoadTemplate attaches to a running
 * Excel, or starts one, and then creates or opens the workbook. Merge passes the first worksheet
 * to WorksheetMerger through the accessor structs below. Save, the FilePath setter or Dispose
 * write the result out. The nested accessors wrap Excel ranges for rows, cells, regions and
 * columns, cache them, and release the COM references they hold when disposed. Formulas pass
 * through the merger as strings marked with an "ExcelFormula:" prefix, with references to the
 * cell's own row turned into a "@row@" token so they can be re-anchored on the row they are
 * written to.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using System.Diagnostics;
using System.Runtime.InteropServices;

namespace WellaBex.Excel.Reporting
{
    using Excel = Microsoft.Office.Interop.Excel;

    /// <summary>
    /// Exports into a new Excel file based on a template and call methods to output datasets on given groups
    /// </summary>
    public sealed class ComReportingExport : IReportingExportEngine, IDisposable
    {
        /// <summary>
        /// Excel SaveAs FileFormat codes that GetKnownFileTypeSaveArg picks from the target file
        /// extension.
        /// </summary>
        const int xlOpenXMLWorkbookMacroEnabled = 52;
        const int xlOpenXMLWorkbook = 51;
        const int xlOpenXMLTemplateMacroEnabled = 53;
        const int xlOpenXMLTemplate = 54;
        const int xlTemplate = 17;
        const int xlWorkbook = 1;
        /// <summary>
        /// Divisor and multiplier that ColumnAccessor.Width uses to convert between Excel column
        /// width and the integer width exposed to the merger.
        /// </summary>
        const int TWIPS_PER_SYMBOL = 144;

        /// <summary>
        /// Disposes every value of an accessor cache and then empties it, so a later lookup builds
        /// fresh accessors instead of returning released COM wrappers.
        /// </summary>
        internal static void Dispose<T, TValue>(Dictionary<T, TValue> dict) where TValue : IDisposable
        {
            foreach (var v in dict.Values)
            {
                v.Dispose();
            }
            dict.Clear();
        }

        /// <summary>
        /// Releases only real COM objects: an Excel made without COM (a managed host found by its
        /// ProgId) hands out plain objects, which Marshal.ReleaseComObject refuses.
        /// </summary>
        static class Marshal
        {
            /// <summary>
            /// Inside this class, this nested type hides the interop Marshal, so every Marshal call
            /// in the file goes through these two methods.
            /// </summary>
            public static object GetActiveObject(string progID)
            {
                return System.Runtime.InteropServices.Marshal.GetActiveObject(progID);
            }

            public static int ReleaseComObject(object o)
            {
                // Returns 0 without releasing anything when the object is not a COM wrapper, so
                // callers can release unconditionally.
                return System.Runtime.InteropServices.Marshal.IsComObject(o) ? System.Runtime.InteropServices.Marshal.ReleaseComObject(o) : 0;
            }
        }

        /// <summary>
        /// Gets a value indicating whether a suffix is to be appended to the filename when saved via FilePath property
        /// </summary>
        public string RequiredFileExtension
        {
            // Null means no suffix is added; the caller's file name is used as given.
            get { return null; }
        }

        /// <summary>
        /// Gets the preferred Excel file extension
        /// </summary>
        /// <param name="preferredFormat">Preferred file format from the source template</param>
        /// <returns>The actual extension to use to save the Excel file</returns>
        public static string GetExtension(string preferredFormat)
        {
            // Passes the template's format hint through unchanged.
            return preferredFormat;
        }

        /// <summary>
        /// The workbook this engine owns; null until LoadTemplate succeeds and again after Dispose.
        /// </summary>
        private Excel._Workbook wb;
        /// <summary>
        /// Set once FilePath has saved a copy, so Dispose saves the later changes to that copy.
        /// </summary>
        private bool saveOnDispose;
        
        private string _sourcePath;

        /// <summary>
        /// Creates a new instance without a template; call LoadTemplate() before use.
        /// </summary>
        public ComReportingExport()
        { 
        }

        /// <summary>
        /// Creates a new instance with the reporting tempalte file name, you can use the Show() method if you have can retrieved a COM instance for Excel.
        /// </summary>
        /// <param name="fileName">Full path to the .xls file</param>
        public ComReportingExport(string fileName)
        {
            LoadTemplate(fileName, null);
        }

        /// <summary>
        /// True only when the extension ends in "x": ".xlsx" and ".xltx" pass, while ".xls" and
        /// ".xlsm" do not.
        /// </summary>
        static bool isNewFormat(string fileName)
        {
            return Path.GetExtension(fileName).EndsWith("x", StringComparison.InvariantCultureIgnoreCase);
        }

        /// <summary>
        /// Loads the template workbook
        /// </summary>
        /// <param name="sourcePath">Full path to workbook template</param>
        /// <param name="preferredFormat">File format hint from source file name</param>
        public void LoadTemplate(string sourcePath, string preferredFormat)
        {
            // One instance handles one workbook, so loading a second template throws.
            if (wb != null)
            {
                throw new InvalidOperationException();
            }
            _sourcePath = sourcePath;

            Excel._Application app;
            // Prefers an Excel that is already running; GetActiveObject throws when none is
            // registered, and that is treated like a null result.
            try
            {
                app = (Excel._Application)Marshal.GetActiveObject("Excel.Application");
            }
            catch
            {
                app = null;
            }
            if (app == null)
            {
                // No running instance was found, so a new Excel.Application is started through
                // late-bound creation.
                app = (Excel._Application)Microsoft.VisualBasic.Interaction.CreateObject("Excel.Application");
            }

            var wbs = app.Workbooks;
            // For a template extension ("xlt", "xltx", "xltm"), Workbooks.Add creates a new
            // unsaved workbook based on the file rather than opening the template itself; if that
            // throws, the code falls through to the open path.
            if (Path.GetExtension(sourcePath).Trim('.').StartsWith("xlt", StringComparison.InvariantCultureIgnoreCase))
            {
                try
                {
                    wb = wbs.Add(sourcePath);
                }
                catch
                {
                }
            }
            if (wb == null)
            {
                try
                {
                    // Reuses a workbook of the same file name that this Excel already has open,
                    // because opening it a second time would fail; the indexer throws when there
                    // is none.
                    wb = wbs[Path.GetFileName(sourcePath)];
                }
                catch
                {
                }
                if (wb == null)
                {
                    wb = wbs.Open(sourcePath);
                }
            }
            // Only the application and Workbooks wrappers are released here; the workbook
            // reference in wb is kept until Dispose.
            Marshal.ReleaseComObject(app);
            Marshal.ReleaseComObject(wbs);
        }

        /// <summary>
        /// Backing field for FilePath; it can hold a value without anything having been saved, as
        /// when null or empty was assigned.
        /// </summary>
        string filePath;

        /// <summary>
        /// Gets or sets the complete path to the Excel file the engine is associated with
        /// </summary>
        /// <remarks>
        /// When you set the FilePath property, it saves a new file on disk and subsequent changes are saved when the 
        /// <see cref="Dispose" /> method is called, or the <see cref="Save()" /> method is explicitly called
        /// </remarks>
        public string FilePath
        {
            get
            {
                return filePath;
            }
            set
            {
                // The path is stored even when it is null or empty, but only a non-empty path
                // triggers an immediate SaveAs and arms the save on Dispose.
                filePath = value;
                if (!string.IsNullOrEmpty(value))
                {
                    // SaveAs rebinds the workbook to the new file, so the parameterless Save()
                    // used by Dispose later writes to this path.
                    Save(filePath);
                    saveOnDispose = true;
                }
            }
        }

        /// <summary>
        /// Saves pending changes if required and closes the workbook
        /// </summary>
        public void Dispose()
        {
            // Writes pending changes first, because the Close call in Dispose(bool) discards
            // anything unsaved.
            if (saveOnDispose)
            {
                Save();
            }
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// With isDisposing true, the workbook is closed without saving, released and cleared; from
        /// the finalizer, only the COM reference is released and the workbook is left open.
        /// </summary>
        void Dispose(bool isDisposing)
        {
            if (wb != null)
            {
                if (isDisposing)
                {
                    // Close(false) discards unsaved changes; callers that want them kept must save
                    // first, as Dispose does when FilePath was set.
                    wb.Close(false);
                }
                Marshal.ReleaseComObject(wb);
                if (isDisposing)
                {
                    wb = null;
                }
            }
        }

        ~ComReportingExport()
        {
            Dispose(false);
        }

        /// <summary>
        /// Activates the workbook in the managed Excel.Application instance.
        /// </summary>
        public void Show()
        {
            // Requires a loaded workbook; before LoadTemplate, wb is null and this call throws.
            wb.Activate();
        }

        /// <summary>
        /// Fetches the integer SaveAs constant corresponding to the file name
        /// </summary>
        /// <param name="filePath">File name to be used to save Excel file</param>
        /// <param name="includeLegacy">If true then includes support of xls / xlt file formats</param>
        /// <returns>A known integer constant for Excel file type saving, or 0 if the file type is not supported</returns>
        public static int GetKnownFileTypeSaveArg(string filePath, bool includeLegacy)
        {
            // Case-insensitive match on the extension alone; for example, "C:\out\Report.XLSM"
            // gives "XLSM" and returns 52.
            var ext = Path.GetExtension(filePath).TrimStart('.').ToUpperInvariant();
            switch (ext)
            {
                case "XLSM":
                    return xlOpenXMLWorkbookMacroEnabled;
                case "XLSX":
                    return xlOpenXMLWorkbook;
                case "XLTM":
                    return xlOpenXMLTemplateMacroEnabled;
                case "XLTX":
                    return xlOpenXMLTemplate;
                case "XLS":
                    // Legacy formats count only on request; "a.xls" with includeLegacy false falls
                    // through to 0.
                    if (includeLegacy)
                    {
                        return xlWorkbook;
                    }
                    break;
                case "XLT":
                    if (includeLegacy)
                    {
                        return xlTemplate;
                    }
                    break;
            }
            return 0;
        }

        /// <summary>
        /// Saves the current changed workbook to a given file name
        /// </summary>
        /// <param name="fileName">Full path and target file name for resulting Excel file</param>
        public void Save(string fileName)
        {
            // Passes includeLegacy true, so .xls and .xlt targets also get an explicit format
            // code.
            var arg = GetKnownFileTypeSaveArg(fileName, true);
            if (arg != 0)
            {
                try
                {
                    // A successful format-specific SaveAs returns here; a failure is traced and
                    // the plain SaveAs below runs instead.
                    wb.SaveAs(fileName, arg);
                    return;
                }
                catch(Exception ex)
                {
                    Trace.TraceError(fileName + Environment.NewLine + ex.Message);
                }
            }
            // Reached for unknown extensions (code 0) and after a failed typed save; Excel then
            // picks the format itself.
            wb.SaveAs(fileName);
        }

        /// <summary>
        /// Saves in the original file location.
        /// </summary>
        public void Save()
        {
            // Window visibility is stored with the workbook, so the first window is made visible
            // before saving, with any error ignored; the Windows collection is one-based.
            var wins = wb.Windows;
            if (wins.Count > 0)
            {
                var w = wins[1];
                try
                {
                    w.Visible = true;
                }
                catch
                {
                }
                Marshal.ReleaseComObject(w);
            }
            Marshal.ReleaseComObject(wins);
            // Saves to the workbook's current file, which is the opened file or the path last
            // given to SaveAs.
            wb.Save();
        }

        /// <summary>
        /// Merges a top group (double-linked tree containing parent and childs), which usually matches a worksheet, with the dataset and fills the sheet. 
        /// </summary>
        /// <param name="topLevel">Group in the first sheet</param>
        /// <param name="data">DSet</param>
        public void Merge(GroupLevel topLevel, DataInfo data)
        {
            // Uses copyRowFormat false.
            Merge(topLevel, data, false);
        }

        /// <summary>
        /// Merges a top group (double-linked tree containing parent and childs), which usually matches a worksheet, with the dataset and fills the sheet. 
        /// </summary>
        /// <param name="topLevel">Group in the first sheet</param>
        /// <param name="data">DSet</param>
        /// <param name="copyRowFormat">Specifies whether to copy source row format (not fully supported)</param>
        public void Merge(GroupLevel topLevel, DataInfo data, bool copyRowFormat)
        {
            if (topLevel == null)
            {
                throw new ArgumentNullException("topLevel");
            }
            // Worksheets is one-based; both the source and the target accessor wrap the first
            // sheet, each holding its own reference, which the accessor releases on dispose.
            var wses = wb.Worksheets;
            var original = (Excel._Worksheet)wses[1];
            var ws = (Excel._Worksheet)wses[1];
            Marshal.ReleaseComObject(wses);
            using (var sourceAccessor = new WorksheetAccessor(original))
            using (var targetAccessor = new WorksheetAccessor(ws))
            {
                var wm = new WorksheetMerger(sourceAccessor, targetAccessor, data);
                // A CopyCellFormat of "always" maps to true and "never" to false; any other value,
                // including null, passes null to the merger.
                wm.Merge(topLevel, false, copyRowFormat, topLevel.CopyCellFormat == "always" ? (bool?)true : (topLevel.CopyCellFormat == "never" ? (bool?)false : null));
            }
        }

        /// <summary>
        /// Wraps one worksheet row and caches one CellAccessor per column index, so repeated reads
        /// of a column reuse the same Range.
        /// </summary>
        struct RowAccessor : IDisposable
        {
            public Excel.Range Row;
            Dictionary<int, CellAccessor> Cells;
            Excel.Range rowCells;

            /// <summary>
            /// Releases the row, its Cells collection and every cached cell; the accessor must not
            /// be used afterwards.
            /// </summary>
            public void Dispose()
            {
                Marshal.ReleaseComObject(Row);
                Marshal.ReleaseComObject(rowCells);
                foreach (var v in Cells.Values)
                {
                    v.Dispose();
                }
                Cells.Clear();
            }

            public RowAccessor(Excel.Range row)
            {
                Row = row;
                rowCells = row.Cells;
                Cells = new Dictionary<int, CellAccessor>();
            }

            /// <summary>
            /// idx is passed unchanged to the one-based Cells indexer, so column 1 is the row's
            /// first cell.
            /// </summary>
            public CellAccessor GetCell(int idx)
            {
                if (Cells.ContainsKey(idx))
                {
                    return Cells[idx];
                }
                var ret = new CellAccessor((Excel.Range)rowCells[1, idx]);
                Cells.Add(idx, ret);
                return ret;
            }
        }

        /// <summary>
        /// Wraps a single cell range; the merger reads and writes it through ICellAccessor.
        /// </summary>
        struct CellAccessor : ICellAccessor, IDisposable
        {
            public CellAccessor(Excel.Range r)
            {
                this.Range = r;
            }
            public Excel.Range Range;

            public void Dispose()
            {
                Marshal.ReleaseComObject(this.Range);
            }

            public IFormatAccessor GetFormat()
            {
                return new FormatAccessor(this.Range);
            }

            /// <summary>
            /// A formula cell returns its formula as an "ExcelFormula:" marked string, so SetValue
            /// can recognise it and write it back as a formula rather than as text.
            /// </summary>
            public object GetValue()
            {
                var f = GetFormula();
                if (!string.IsNullOrWhiteSpace(f))
                {
                    return "ExcelFormula:" + f;
                }
                return this.Range.Value2;
            }

            /// <summary>
            /// Matches the row digits of a relative reference: a run of digits preceded by a
            /// non-word character and column letters, and followed by a non-word character or the
            /// end. In "$A$5", the digit follows "$", so absolute rows are never matched.
            /// </summary>
            static Regex replaceRowRegex = new Regex(@"(?<=\W[a-z]+)\d+(?=\W|$)", RegexOptions.IgnoreCase);

            public string GetFormula()
            {
                if (this.Range.HasFormula)
                {
                    var f = this.Range.Formula as string;
                    if (!string.IsNullOrEmpty(f))
                    {
                        // The cell's row is read from Excel only on the first match, which avoids
                        // a COM call for formulas with no references.
                        int rowId = 0;
                        // Copied into a local because an anonymous method cannot capture this
                        // inside a struct.
                        var cell = this;
                        f = replaceRowRegex.Replace(f, delegate(Match m) {
                            if (rowId == 0)
                            {
                                rowId = cell.Range.Row;
                            }
                            // Example in row 5: "=SUM(A5:B5)+C7" becomes "=SUM(A@row@:B@row@)+C7";
                            // only references equal to the cell's own row become the token.
                            if (int.Parse(m.Value, System.Globalization.NumberStyles.None, System.Globalization.CultureInfo.InvariantCulture) == rowId)
                            {
                                return "@row@";
                            }
                            return m.Value;
                        });
                    }
                    return f;
                }
                return null;
            }

            public void SetValue(object value, bool noRewriteFormula)
            {
                // With noRewriteFormula set, a target that already holds a formula is left
                // untouched.
                if (!noRewriteFormula || !this.Range.HasFormula)
                {
                    var s = value as string;
                    if (!string.IsNullOrWhiteSpace(s) && s.StartsWith("ExcelFormula:", StringComparison.OrdinalIgnoreCase))
                    {
                        // Strips the marker and re-anchors the token to this cell's row:
                        // "=SUM(A@row@:B@row@)" written into row 12 becomes "=SUM(A12:B12)".
                        this.Range.Formula = s.Substring("ExcelFormula:".Length).Replace("@row@", this.Range.Row.ToString(System.Globalization.CultureInfo.InvariantCulture));
                    }
                    else
                    {
                        // Any other value, including null and plain strings, is written as a raw
                        // value.
                        this.Range.Value2 = value;
                    }
                }
            }
        }

        /// <summary>
        /// Wraps a named or addressed range; cell accessors are cached by their region-relative
        /// (row, column) pair and released together when the region is disposed.
        /// </summary>
        struct RegionAccessor : IRegionAccessor, IDisposable
        {
            public Excel.Range Range;
            Dictionary<KeyValuePair<int, int>, CellAccessor> cells;

            public void Dispose()
            {
                Marshal.ReleaseComObject(this.Range);
                ComReportingExport.Dispose(cells);
            }

            public RegionAccessor(Excel.Range r)
            {
                this.Range = r;
                cells = new Dictionary<KeyValuePair<int, int>, CellAccessor>();
            }

            /// <summary>
            /// Lazily walks the region row by row, left to right, with one-based indices relative
            /// to the region; repeated enumeration yields the same cached accessors.
            /// </summary>
            public IEnumerable<ICellAccessor> GetCells()
            {
                var rows = this.Range.Rows;
                var cols = this.Range.Columns;
                for (var row = 1; row <= rows.Count; ++row)
                {
                    for (var col = 1; col <= cols.Count; ++col)
                    {
                        var kvp = new KeyValuePair<int, int>(row, col);
                        if (!cells.ContainsKey(kvp))
                        {
                            var r = (Excel.Range)this.Range[row, col];
                            cells.Add(kvp, new CellAccessor(r));
                        }
                        yield return cells[kvp];
                    }
                }
            }

            /// <summary>
            /// Absolute one-based column of the region's left edge.
            /// </summary>
            public int FirstColumn
            {
                get { return this.Range.Column; }
            }

            public int LastColumn
            {
                get {
                    var cols = this.Range.Columns;
                    var columnCount = cols.Count;
                    Marshal.ReleaseComObject(cols);
                    // For C2:E4, this gives 3 + 3 - 1 = 5, the absolute column of E.
                    return this.Range.Column + columnCount - 1;
                }
            }

            public int CountOfRows
            {
                get
                {
                    var rows = this.Range.Rows;
                    var cnt = rows.Count;
                    Marshal.ReleaseComObject(rows);
                    return cnt;
                }
            }

            /// <summary>
            /// Returned zero-based, unlike FirstColumn: for C2:E4 this is 1, matching the
            /// zero-based rows that WorksheetAccessor.GetCell adds 1 to.
            /// </summary>
            public int FirstRow
            {
                get { return this.Range.Row - 1; }
            }

            /// <summary>
            /// Captures only the height of each row in the region, in order; Convert.ToInt32 rounds
            /// to the nearest integer, with halves going to the even value, so 12.5 becomes 12 and
            /// 12.75 becomes 13.
            /// </summary>
            public IRowFormatInfo[] GetRowFormats()
            {
                var rows = this.Range.Rows;
                var retList = new List<IRowFormatInfo>();
                for (int i = 1; i <= rows.Count; ++i)
                {
                    Excel.Range row = (Excel.Range)rows[i];
                    var formats = new RowFormatInfo();
                    formats.Height = Convert.ToInt32(row.Height, System.Globalization.CultureInfo.InvariantCulture);
                    retList.Add(formats);
                    Marshal.ReleaseComObject(row);
                }
                Marshal.ReleaseComObject(rows);
                return retList.ToArray();
            }
        }

        /// <summary>
        /// Per-sheet cache of row, region and column accessors. Dispose releases the sheet, the
        /// Rows collection and every cached accessor, so the struct must be disposed exactly once,
        /// after the merger is done.
        /// </summary>
        struct WorksheetAccessor : IWorksheetAccessor, IDisposable
        {
            List<object> release;
            Excel._Worksheet ws;
            /// <summary>
            /// Hit counts per cached row; they decide which row is dropped when the cache grows
            /// past its limit.
            /// </summary>
            Dictionary<int, int> dictRowsHit;
            Dictionary<int, RowAccessor> dictRows;
            Excel.Range _rows;
            /// <summary>
            /// Regions are keyed by the exact address string, so "A1:B2" and "a1:b2" are cached
            /// separately.
            /// </summary>
            Dictionary<string, RegionAccessor> regions;
            Dictionary<string, int> regionsHit;
            Dictionary<int, ColumnAccessor> dictColumns;

            public void Dispose()
            {
                foreach (var o in release)
                {
                    Marshal.ReleaseComObject(o);
                }
                ComReportingExport.Dispose(dictRows);
                ComReportingExport.Dispose(regions);
                ComReportingExport.Dispose(dictColumns);
            }

            public WorksheetAccessor(Excel._Worksheet sheet)
            {
                release = new List<object>();
                release.Add(sheet);
                ws = sheet;
                dictRows = new Dictionary<int, RowAccessor>();
                dictRowsHit = new Dictionary<int, int>();
                regions = new Dictionary<string, RegionAccessor>();
                regionsHit = new Dictionary<string, int>();
                dictColumns = new Dictionary<int, ColumnAccessor>();
                this._rows = null;
            }

            /// <summary>
            /// row is zero-based (turned into the one-based Rows index by the +1 below), while
            /// column is passed on to RowAccessor unchanged.
            /// </summary>
            public ICellAccessor GetCell(int row, int column)
            {
                if (dictRows.ContainsKey(row))
                {
                    ++dictRowsHit[row];
                    RowAccessor rowAccess = dictRows[row];
                    return rowAccess.GetCell(column);
                }
                if (_rows == null)
                {
                    // The sheet's Rows collection is fetched once, on the first cache miss, and
                    // released with the sheet in Dispose.
                    _rows = ws.Rows;
                    release.Add(_rows);
                }
                // Once more than 10 rows are cached, the first row met in enumeration with the
                // lowest hit count is disposed and dropped; for example, among counts {3:5, 4:0,
                // 9:2} row 4 goes. The loop breaks right after removal, so the dictionary is not
                // enumerated after it changes.
                if (dictRowsHit.Count > 10)
                {
                    int min = dictRowsHit.Values.Min();
                    foreach (var kvp in dictRowsHit)
                    {
                        if (kvp.Value == min)
                        {
                            dictRows[kvp.Key].Dispose();
                            dictRows.Remove(kvp.Key);
                            dictRowsHit.Remove(kvp.Key);
                            break;
                        }
                    }
                }
                // A newly cached row starts at 0 hits and is counted only on later lookups.
                dictRowsHit[row] = 0;
                RowAccessor ret = new RowAccessor((Excel.Range)_rows[row + 1]);
                dictRows.Add(row, ret);
                return ret.GetCell(column);
            }

            public IRegionAccessor GetRegion(string address)
            {
                if (!regions.ContainsKey(address))
                {
                    // Same bounded-cache rule as rows, except that a new region starts at 1 hit.
                    if (regionsHit.Count > 10)
                    {
                        int min = regionsHit.Values.Min();
                        foreach (var kvp in regionsHit)
                        {
                            if (kvp.Value == min)
                            {
                                regions[kvp.Key].Dispose();
                                regions.Remove(kvp.Key);
                                regionsHit.Remove(kvp.Key);
                                break;
                            }
                        }
                    }
                    regionsHit[address] = 1;
                    regions.Add(address, new RegionAccessor((Excel.Range)ws.Range[address]));
                }
                else
                {
                    ++regionsHit[address];
                }
                return regions[address];
            }

            /// <summary>
            /// Enumerates the columns of the sheet's used range, numbered from 1 within that range;
            /// the Columns collection is released only after the caller finishes enumerating.
            /// </summary>
            public IEnumerable<IColumnAccessor> Columns
            {
                get {
                    var data = ws.UsedRange;
                    var d = data.Columns;
                    Marshal.ReleaseComObject(data);
                    foreach (var c in ColumnsRange(1, d.Count, d))
                    {
                        yield return c;
                    }
                    Marshal.ReleaseComObject(d);
                }
            }

            /// <summary>
            /// Creates and caches one ColumnAccessor per index on first request, holding its own
            /// Range taken from cols, so cols can be released afterwards.
            /// </summary>
            private IEnumerable<IColumnAccessor> ColumnsRange(int min, int max, Excel.Range cols)
            {
                for (var i = min; i <= max; ++i)
                {
                    if (!dictColumns.ContainsKey(i))
                    {
                        var newCol = new ColumnAccessor((Excel.Range)cols[i], i);
                        dictColumns.Add(i, newCol);
                    }
                    yield return dictColumns[i];
                }
            }

            public IColumnAccessor GetColumn(int idx)
            {
                var c = ws.Columns;
                // First() runs the lazy iterator once, so the column's own Range is taken before
                // the Columns collection is released.
                var ret = ColumnsRange(idx, idx, c).First();
                Marshal.ReleaseComObject(c);
                return ret;
            }

            /// <summary>
            /// Only RowFormatInfo produced by GetRowFormats is applied; rowID is zero-based and
            /// turned into a one-based row index.
            /// </summary>
            public void ApplyRowFormat(int rowID, IRowFormatInfo rowFormat)
            {
                if (rowFormat != null && rowFormat is RowFormatInfo)
                {
                    var rows = ws.Rows;
                    var row = (Excel.Range)rows[rowID + 1];
                    Marshal.ReleaseComObject(rows);
                    row.Height = ((RowFormatInfo)rowFormat).Height;
                    Marshal.ReleaseComObject(row);
                }
            }
        }

        /// <summary>
        /// Wraps a single column range together with the index it was requested under.
        /// </summary>
        struct ColumnAccessor : IColumnAccessor, IDisposable
        {
            public Excel.Range Column;
            int colIdx;

            public void Dispose()
            {
                Marshal.ReleaseComObject(Column);
            }

            public ColumnAccessor(Excel.Range c, int idx)
            {
                this.Column = c;
                this.colIdx = idx;
            }

            public int Index
            {
                get { return colIdx; }
            }

            public int Width
            {
                get
                {
                    // The width is truncated before scaling: a ColumnWidth of 8.43 gives 8 * 144 =
                    // 1152.
                    return (int)Column.ColumnWidth * TWIPS_PER_SYMBOL;
                }
                set
                {
                    // Integer division: 1152 sets width 8, and any value below 144 sets 0.
                    Column.ColumnWidth = value / TWIPS_PER_SYMBOL;
                }
            }

            public int OutlineLevel
            {
                get
                {
                    return (int)Column.OutlineLevel;
                }
                set
                {
                    Column.OutlineLevel = value;
                }
            }

            public bool Hidden
            {
                get
                {
                    return (bool)Column.Hidden;
                }
                set
                {
                    Column.Hidden = value;
                }
            }

            public IFormatAccessor GetFormat()
            {
                return new FormatAccessor(Column);
            }
        }

        /// <summary>
        /// Snapshot of a range's number format, borders, font and interior taken at construction,
        /// which can then be applied to other cells or columns. Fields left at 0 mean the value was
        /// not captured and is not applied.
        /// </summary>
        struct FormatAccessor : IFormatAccessor
        {
            /// <summary>
            /// Value Excel reports for an unset index or style; Read, Add and Apply treat it like
            /// 0.
            /// </summary>
            const int NO_IDX = -4142;
            Dictionary<Excel.XlBordersIndex, BorderInfo> borderInfo;

            /// <summary>
            /// Records a border only when its LineStyle is neither 0 nor NO_IDX; missing entries
            /// are later cleared on the target by ApplyFormatTo.
            /// </summary>
            void Add(Excel.Borders b, Excel.XlBordersIndex idx)
            {
                var border = b[idx];
                if (border != null)
                {
                    var bi = new BorderInfo();
                    bi.LineStyle = (int)border.LineStyle;
                    if (bi.LineStyle != 0 && bi.LineStyle != NO_IDX)
                    {
                        bi.Color = Convert.ToInt32(border.Color, System.Globalization.CultureInfo.InvariantCulture);
                        bi.ColorIndex = (int)border.ColorIndex;
                        if (bi.ColorIndex == NO_IDX)
                        {
                            bi.ColorIndex = 0;
                        }
                        object value;
                        try
                        {
                            // ThemeColor is read inside a try because Excel can throw for it; a
                            // failure just leaves the theme color at 0.
                            value = border.ThemeColor;
                            if (value != null)
                            {
                                bi.ThemeColor = Convert.ToInt32(value, System.Globalization.CultureInfo.InvariantCulture);
                                if (bi.ThemeColor == NO_IDX)
                                {
                                    bi.ThemeColor = 0;
                                }
                            }
                        }
                        catch
                        {
                        }
                        borderInfo.Add(idx, bi);
                    }
                }
            }

            struct BorderInfo
            {
                /// <summary>
                /// Per-property flags shared by all BorderInfo values, so each kind of apply
                /// failure is traced only once per process.
                /// </summary>
                static bool applyErrorReportedLineStyle;
                static bool applyErrorReportedColor;
                static bool applyErrorReportedColorIndex;
                static bool applyErrorReportedThemeColor;
                public int Color;
                public int ColorIndex;
                public int LineStyle;
                public int ThemeColor;

                static void ReportError(ref bool reported, Exception ex, string property, object value)
                {
                    if (!reported)
                    {
                        reported = true;
                        Trace.TraceError(typeof(BorderInfo).FullName + ": Unable to set property {0} to '{1}' // {2}", property, value ?? "(null)", ex.ToString());
                    }
                }

                /// <summary>
                /// Each property is set separately, so one rejected value does not stop the rest;
                /// zero fields are skipped.
                /// </summary>
                public void Apply(Excel.Border b)
                {
                    try
                    {
                        b.LineStyle = LineStyle;
                    }
                    catch (Exception ex)
                    {
                        ReportError(ref applyErrorReportedLineStyle, ex, "LineStyle", LineStyle);
                        try
                        {
                            // When the captured style is rejected, the code tries to remove the
                            // border instead, ignoring a second failure.
                            b.LineStyle = 0;
                        }
                        catch
                        {
                        }
                    }
                    if (Color != 0)
                    {
                        try
                        {
                            b.Color = Color;
                        }
                        catch (Exception ex)
                        {
                            ReportError(ref applyErrorReportedColor, ex, "Color", Color);
                        }
                    }
                    if (ColorIndex != 0)
                    {
                        try
                        {
                            b.ColorIndex = ColorIndex;
                        }
                        catch (Exception ex)
                        {
                            ReportError(ref applyErrorReportedColorIndex, ex, "ColorIndex", ColorIndex);
                        }
                    }
                    if (ThemeColor != 0)
                    {
                        try
                        {
                            b.ThemeColor = ThemeColor;
                        }
                        catch (Exception ex)
                        {
                            ReportError(ref applyErrorReportedThemeColor, ex, "ThemeColor", ThemeColor);
                        }
                    }
                }
            }

            struct FontInfo
            {
                public int Color;
                public int ColorIdx;
                public int Bold;
                public int Italic;
                public string FontName;
                public int FontSize;
                public int ThemeColor;
                public int Underline;

                /// <summary>
                /// Only non-zero and non-empty fields are written, so the target keeps its own font
                /// values for anything not captured.
                /// </summary>
                public void Apply(Excel.Font f)
                {
                    if (Color != 0)
                    {
                        f.Color = Color;
                    }
                    if (ColorIdx != 0)
                    {
                        f.ColorIndex = ColorIdx;
                    }
                    if (Bold != 0)
                    {
                        f.Bold = Bold;
                    }
                    if (Italic != 0)
                    {
                        f.Italic = Italic;
                    }
                    if (!string.IsNullOrEmpty(FontName))
                    {
                        f.Name = FontName;
                    }
                    if (FontSize != 0)
                    {
                        f.Size = FontSize;
                    }
                    if (ThemeColor != 0)
                    {
                        f.ThemeColor = ThemeColor;
                    }
                    if (Underline != 0)
                    {
                        f.Underline = Underline;
                    }
                }
            }

            struct InteriorInfo
            {
                public int Color;
                public int ColorIdx;
                public int ThemeColor;
                public int Pattern;
                public int PatternColor;
                public int PatternColorIndex;
                public int PatternThemeColor;
                public double TintAndShade;

                /// <summary>
                /// Only non-zero fields are written, including TintAndShade, so a captured tint of
                /// exactly 0 is never applied.
                /// </summary>
                public void Apply(Excel.Interior r)
                {
                    if (Color != 0)
                    {
                        r.Color = Color;
                    }
                    if (ColorIdx != 0)
                    {
                        r.ColorIndex = ColorIdx;
                    }
                    if (ThemeColor != 0)
                    {
                        r.ThemeColor = ThemeColor;
                    }
                    if (Pattern != 0)
                    {
                        r.Pattern = Pattern;
                    }
                    if (PatternColor != 0)
                    {
                        r.PatternColor = PatternColor;
                    }
                    if (PatternColorIndex != 0)
                    {
                        r.PatternColorIndex = PatternColorIndex;
                    }
                    if (PatternThemeColor != 0)
                    {
                        r.PatternThemeColor = PatternThemeColor;
                    }
                    if (TintAndShade != 0)
                    {
                        r.TintAndShade = TintAndShade;
                    }
                }
            }

            FontInfo fontInfo;
            InteriorInfo interiorInfo;
            string numberFormat;

            public FormatAccessor(Excel.Range r)
            {
                // Only a string number format is kept; any other result leaves it null, and then
                // the target's format is not changed.
                this.numberFormat = r.NumberFormat as string;
                borderInfo = new Dictionary<Excel.XlBordersIndex, BorderInfo>();
                var b = r.Borders;

                fontInfo = new FontInfo();
                interiorInfo = new InteriorInfo();

                Add(b, Excel.XlBordersIndex.xlDiagonalDown);
                Add(b, Excel.XlBordersIndex.xlDiagonalUp);
                Add(b, Excel.XlBordersIndex.xlEdgeBottom);
                Add(b, Excel.XlBordersIndex.xlEdgeLeft);
                Add(b, Excel.XlBordersIndex.xlEdgeRight);
                Add(b, Excel.XlBordersIndex.xlEdgeTop);
                Add(b, Excel.XlBordersIndex.xlInsideHorizontal);
                Add(b, Excel.XlBordersIndex.xlInsideVertical);
                Marshal.ReleaseComObject(b);
                var f = r.Font;
                Read(ref this.fontInfo.Color, f.Color);
                Read(ref this.fontInfo.ColorIdx, f.ColorIndex);
                Read(ref this.fontInfo.Bold, f.Bold);
                Read(ref this.fontInfo.Italic, f.Italic);
                this.fontInfo.FontName = f.Name as string;
                Read(ref this.fontInfo.FontSize, f.Size);
                // ThemeColor can throw on some fonts, so failures are ignored and the value stays
                // 0; the interior reads below are guarded the same way.
                try
                {
                    Read(ref this.fontInfo.ThemeColor, f.ThemeColor);
                }
                catch
                {
                }
                Read(ref this.fontInfo.Underline, f.Underline);
                Marshal.ReleaseComObject(f);
                var i = r.Interior;
                Read(ref this.interiorInfo.Color, i.Color);
                Read(ref this.interiorInfo.ColorIdx, i.ColorIndex);
                Read(ref this.interiorInfo.Pattern, i.Pattern);
                try
                {
                    Read(ref this.interiorInfo.PatternColor, i.PatternColor);
                }
                catch
                {
                }
                try
                {
                    Read(ref this.interiorInfo.PatternColorIndex, i.PatternColorIndex);
                }
                catch
                {
                }
                try
                {
                    Read(ref this.interiorInfo.PatternThemeColor, i.PatternThemeColor);
                }
                catch
                {
                }
                try
                {
                    Read(ref this.interiorInfo.ThemeColor, i.ThemeColor);
                }
                catch
                {
                }
                try
                {
                    this.interiorInfo.TintAndShade = Convert.ToDouble(i.TintAndShade, System.Globalization.CultureInfo.InvariantCulture);
                }
                catch
                {
                }
                Marshal.ReleaseComObject(i);
            }

            /// <summary>
            /// Only a boxed int that is neither 0 nor NO_IDX overwrites the field; any other type,
            /// such as a double or null, leaves the previous value, which is 0 here.
            /// </summary>
            static void Read(ref int value, object sourceValue)
            {
                if (sourceValue is int)
                {
                    int idx = (int)sourceValue;
                    if (idx != 0 && idx != NO_IDX)
                    {
                        value = idx;
                    }
                }
            }

            public void ApplyFormatTo(ICellAccessor cell)
            {
                // The cast accepts only this class's CellAccessor; any other ICellAccessor
                // implementation throws InvalidCastException.
                ApplyFormatTo(((CellAccessor)cell).Range);
            }

            public void ApplyFormatTo(IColumnAccessor column)
            {
                ApplyFormatTo(((ColumnAccessor)column).Column);
            }

            /// <summary>
            /// Borders missing from the snapshot are removed on the target by setting LineStyle to
            /// 0, so unlike font and interior, the target ends up with exactly the captured
            /// borders.
            /// </summary>
            void ApplyFormatTo(Excel.Borders b, Excel.XlBordersIndex idx)
            {
                var border = b[idx];
                if (border != null)
                {
                    if (borderInfo.ContainsKey(idx))
                    {
                        borderInfo[idx].Apply(border);
                    }
                    else
                    {
                        try
                        {
                            border.LineStyle = 0;
                        }
                        catch
                        {
                        }
                    }
                    Marshal.ReleaseComObject(border);
                }
            }

            /// <summary>
            /// Applies the snapshot in the same order it was read: number format, all eight border
            /// positions, font, then interior, releasing each COM sub-object after use.
            /// </summary>
            void ApplyFormatTo(Excel.Range r)
            {
                if (!string.IsNullOrEmpty(this.numberFormat))
                {
                    r.NumberFormat = this.numberFormat;
                }
                var b = r.Borders;
                ApplyFormatTo(b, Excel.XlBordersIndex.xlDiagonalDown);
                ApplyFormatTo(b, Excel.XlBordersIndex.xlDiagonalUp);
                ApplyFormatTo(b, Excel.XlBordersIndex.xlEdgeBottom);
                ApplyFormatTo(b, Excel.XlBordersIndex.xlEdgeLeft);
                ApplyFormatTo(b, Excel.XlBordersIndex.xlEdgeRight);
                ApplyFormatTo(b, Excel.XlBordersIndex.xlEdgeTop);
                ApplyFormatTo(b, Excel.XlBordersIndex.xlInsideHorizontal);
                ApplyFormatTo(b, Excel.XlBordersIndex.xlInsideVertical);
                Marshal.ReleaseComObject(b);

                var f = r.Font;
                this.fontInfo.Apply(f);
                Marshal.ReleaseComObject(f);

                var i = r.Interior;
                this.interiorInfo.Apply(i);
                Marshal.ReleaseComObject(i);
            }
        }

        /// <summary>
        /// Row formatting carried between GetRowFormats and ApplyRowFormat; only the height, in
        /// whole units.
        /// </summary>
        struct RowFormatInfo : IRowFormatInfo
        {
            public int Height;
        }
    }
}
