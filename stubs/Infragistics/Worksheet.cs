// Stand-in for Infragistics.Documents.Excel.Worksheet with its rows, columns, cells, regions,
// merged regions and print options. Rows, columns and cells come into being when indexed;
// enumerating a collection yields the ones that exist, in index order.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace Infragistics.Documents.Excel
{
    public class Worksheet
    {
        internal Worksheet(Workbook workbook, string name)
        {
            Workbook = workbook;
            Name = name;
            Rows = new WorksheetRowCollection(this);
            Columns = new WorksheetColumnCollection(this);
            MergedCellsRegions = new WorksheetMergedCellsRegionCollection(this);
            PrintOptions = new PrintOptions();
            Shapes = new WorksheetShapeCollection();
        }

        public Workbook Workbook { get; private set; }
        public string Name { get; set; }
        public WorksheetRowCollection Rows { get; private set; }
        public WorksheetColumnCollection Columns { get; private set; }
        public WorksheetMergedCellsRegionCollection MergedCellsRegions { get; private set; }
        public PrintOptions PrintOptions { get; private set; }
        public WorksheetShapeCollection Shapes { get; private set; }

        /// <summary>The region of an A1-style address such as "B2:D5" or "C3".</summary>
        public WorksheetRegion GetRegion(string address)
        {
            var r = NPOI.SS.Util.CellRangeAddress.ValueOf(address.Replace("$", ""));
            return new WorksheetRegion(this, r.FirstRow, r.FirstColumn, r.LastRow, r.LastColumn);
        }
    }

    public class WorksheetRowCollection : IEnumerable<WorksheetRow>
    {
        private readonly SortedDictionary<int, WorksheetRow> rows = new SortedDictionary<int, WorksheetRow>();
        private readonly Worksheet sheet;
        internal WorksheetRowCollection(Worksheet sheet) { this.sheet = sheet; }

        public WorksheetRow this[int index]
        {
            get
            {
                WorksheetRow r;
                if (!rows.TryGetValue(index, out r)) rows[index] = r = new WorksheetRow(sheet, index);
                return r;
            }
        }

        internal WorksheetRow Find(int index) { WorksheetRow r; return rows.TryGetValue(index, out r) ? r : null; }

        public IEnumerator<WorksheetRow> GetEnumerator() { return rows.Values.ToList().GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class WorksheetRow
    {
        private WorksheetCellFormat format;
        internal WorksheetRow(Worksheet sheet, int index) { Worksheet = sheet; Index = index; Cells = new WorksheetCellCollection(this); Height = -1; }

        public Worksheet Worksheet { get; private set; }
        public int Index { get; private set; }
        public WorksheetCellCollection Cells { get; private set; }
        /// <summary>Row height in twips; -1 is the default height.</summary>
        public int Height { get; set; }
        public IWorksheetCellFormat CellFormat { get { return format ?? (format = new WorksheetCellFormat()); } }
        internal WorksheetCellFormat OwnFormat { get { return format; } }
    }

    public class WorksheetCellCollection : IEnumerable<WorksheetCell>
    {
        private readonly SortedDictionary<int, WorksheetCell> cells = new SortedDictionary<int, WorksheetCell>();
        private readonly WorksheetRow row;
        internal WorksheetCellCollection(WorksheetRow row) { this.row = row; }

        public WorksheetCell this[int index]
        {
            get
            {
                WorksheetCell c;
                if (!cells.TryGetValue(index, out c)) cells[index] = c = new WorksheetCell(row, index);
                return c;
            }
        }

        public IEnumerator<WorksheetCell> GetEnumerator() { return cells.Values.ToList().GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class WorksheetCell
    {
        private readonly WorksheetRow row;
        private object value;
        private WorksheetCellFormat format;

        internal WorksheetCell(WorksheetRow row, int columnIndex) { this.row = row; ColumnIndex = columnIndex; }

        public Worksheet Worksheet { get { return row.Worksheet; } }
        public int RowIndex { get { return row.Index; } }
        public int ColumnIndex { get; private set; }
        public Formula Formula { get; private set; }

        /// <summary>Numbers, text, booleans, dates, ErrorValue or FormattedString; setting a value
        /// removes the formula. A date gets a date format when the cell has none.</summary>
        public object Value
        {
            get { return value; }
            set
            {
                Formula = null;
                this.value = Normalize(value);
                if (value is DateTime && string.IsNullOrEmpty(CellFormat.FormatString))
                    CellFormat.FormatString = ((DateTime)value).TimeOfDay == TimeSpan.Zero ? "m/d/yyyy" : "m/d/yyyy h:mm";
            }
        }

        /// <summary>The cell's format; a new one starts as a copy of its row's, else its column's format.</summary>
        public IWorksheetCellFormat CellFormat
        {
            get
            {
                if (format == null)
                {
                    var colFormat = Worksheet.Columns.Exists(ColumnIndex) ? Worksheet.Columns[ColumnIndex].OwnFormat : null;
                    format = new WorksheetCellFormat((IWorksheetCellFormat)row.OwnFormat ?? colFormat);
                }
                return format;
            }
        }

        internal WorksheetCellFormat OwnFormat { get { return format; } }

        public WorksheetMergedCellsRegion AssociatedMergedCellsRegion
        {
            get { return Worksheet.MergedCellsRegions.FirstOrDefault(r => r.Contains(RowIndex, ColumnIndex)); }
        }

        public void ApplyFormula(string formula)
        {
            if (string.IsNullOrWhiteSpace(formula)) throw new ArgumentException("Empty formula", "formula");
            Formula = new Formula(formula.Trim());
            value = null;
        }

        internal void SetLoaded(object loadedValue, string formula)
        {
            value = loadedValue;
            Formula = formula == null ? null : new Formula(formula);
        }

        internal void SetOwnFormat(WorksheetCellFormat f) { format = f; }

        /// <summary>The value as Excel shows it with the cell's number format.</summary>
        public string GetText(TextFormatMode mode)
        {
            if (value == null) return string.Empty;
            var fmt = CellFormat.FormatString;
            double number;
            if (value is DateTime) number = ((DateTime)value).ToOADate();
            else if (value is double) number = (double)value;
            else if (value is bool) return (bool)value ? "TRUE" : "FALSE";
            else return value.ToString();
            return new NPOI.SS.UserModel.DataFormatter(CultureInfo.CurrentCulture).FormatRawCellContents(number, -1, string.IsNullOrEmpty(fmt) ? "General" : fmt);
        }

        private static object Normalize(object v)
        {
            if (v == null || v is DBNull) return null;
            if (v is string || v is double || v is bool || v is DateTime || v is ErrorValue || v is FormattedString) return v;
            if (v is Enum || v is Guid || v is char || v is System.Text.StringBuilder) return v.ToString();
            if (v is byte || v is sbyte || v is short || v is ushort || v is int || v is uint || v is long || v is ulong || v is float || v is decimal)
                return Convert.ToDouble(v, CultureInfo.InvariantCulture);
            throw new NotSupportedException("A cell cannot hold a value of type " + v.GetType().FullName);
        }
    }

    public class WorksheetColumnCollection : IEnumerable<WorksheetColumn>
    {
        private readonly SortedDictionary<int, WorksheetColumn> columns = new SortedDictionary<int, WorksheetColumn>();
        private readonly Worksheet sheet;
        internal WorksheetColumnCollection(Worksheet sheet) { this.sheet = sheet; }

        public WorksheetColumn this[int index]
        {
            get
            {
                WorksheetColumn c;
                if (!columns.TryGetValue(index, out c)) columns[index] = c = new WorksheetColumn(sheet, index);
                return c;
            }
        }

        internal bool Exists(int index) { return columns.ContainsKey(index); }
        internal WorksheetColumn Find(int index) { WorksheetColumn c; return columns.TryGetValue(index, out c) ? c : null; }

        public IEnumerator<WorksheetColumn> GetEnumerator() { return columns.Values.ToList().GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class WorksheetColumn
    {
        private WorksheetCellFormat format;
        internal WorksheetColumn(Worksheet sheet, int index) { Worksheet = sheet; Index = index; Width = -1; }

        public Worksheet Worksheet { get; private set; }
        public int Index { get; private set; }
        /// <summary>Width in 1/256 of a character; -1 is the default width.</summary>
        public int Width { get; set; }
        public bool Hidden { get; set; }
        public int OutlineLevel { get; set; }
        public IWorksheetCellFormat CellFormat { get { return format ?? (format = new WorksheetCellFormat()); } }
        internal WorksheetCellFormat OwnFormat { get { return format; } }
    }

    /// <summary>A rectangle of cells; enumerates its cells row by row.</summary>
    public class WorksheetRegion : IEnumerable<WorksheetCell>
    {
        internal WorksheetRegion(Worksheet sheet, int firstRow, int firstColumn, int lastRow, int lastColumn)
        {
            if (lastRow < firstRow || lastColumn < firstColumn) throw new ArgumentException("The last row and column must not precede the first.");
            Worksheet = sheet; FirstRow = firstRow; FirstColumn = firstColumn; LastRow = lastRow; LastColumn = lastColumn;
        }

        public Worksheet Worksheet { get; private set; }
        public int FirstRow { get; private set; }
        public int FirstColumn { get; private set; }
        public int LastRow { get; private set; }
        public int LastColumn { get; private set; }

        internal bool Contains(int row, int column) { return row >= FirstRow && row <= LastRow && column >= FirstColumn && column <= LastColumn; }

        internal bool Intersects(WorksheetRegion o)
        {
            return o.FirstRow <= LastRow && o.LastRow >= FirstRow && o.FirstColumn <= LastColumn && o.LastColumn >= FirstColumn;
        }

        public IEnumerator<WorksheetCell> GetEnumerator()
        {
            for (int r = FirstRow; r <= LastRow; r++)
                for (int c = FirstColumn; c <= LastColumn; c++)
                    yield return Worksheet.Rows[r].Cells[c];
        }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class WorksheetMergedCellsRegion : WorksheetRegion
    {
        internal WorksheetMergedCellsRegion(Worksheet sheet, int firstRow, int firstColumn, int lastRow, int lastColumn)
            : base(sheet, firstRow, firstColumn, lastRow, lastColumn)
        {
            var topLeft = sheet.Rows[firstRow].Cells[firstColumn];
            CellFormat = new WorksheetCellFormat(topLeft.OwnFormat);
        }

        /// <summary>The format of every cell of the region.</summary>
        public IWorksheetCellFormat CellFormat { get; private set; }
    }

    public class WorksheetMergedCellsRegionCollection : IEnumerable<WorksheetMergedCellsRegion>
    {
        private readonly List<WorksheetMergedCellsRegion> items = new List<WorksheetMergedCellsRegion>();
        private readonly Worksheet sheet;
        internal WorksheetMergedCellsRegionCollection(Worksheet sheet) { this.sheet = sheet; }

        /// <summary>Merges the cells; a region overlapping an existing one is refused.</summary>
        public WorksheetMergedCellsRegion Add(int firstRow, int firstColumn, int lastRow, int lastColumn)
        {
            var region = new WorksheetMergedCellsRegion(sheet, firstRow, firstColumn, lastRow, lastColumn);
            if (items.Any(r => r.Intersects(region)))
                throw new InvalidOperationException("The region overlaps an existing merged region.");
            items.Add(region);
            return region;
        }

        public IEnumerator<WorksheetMergedCellsRegion> GetEnumerator() { return items.ToList().GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>Page setup of a sheet; margins are in inches.</summary>
    public class PrintOptions
    {
        public PrintOptions()
        {
            TopMargin = BottomMargin = 0.75; LeftMargin = RightMargin = 0.7; HeaderMargin = FooterMargin = 0.3;
            NumberOfCopies = 1; ScalingFactor = 100; StartPageNumber = 1; PaperSize = 1;
            MaxPagesHorizontally = MaxPagesVertically = 1;
        }

        public double TopMargin { get; set; }
        public double BottomMargin { get; set; }
        public double LeftMargin { get; set; }
        public double RightMargin { get; set; }
        public double HeaderMargin { get; set; }
        public double FooterMargin { get; set; }
        public string Header { get; set; }
        public string Footer { get; set; }
        public bool CenterHorizontally { get; set; }
        public bool CenterVertically { get; set; }
        public bool DraftQuality { get; set; }
        public bool PrintGridlines { get; set; }
        public bool PrintInBlackAndWhite { get; set; }
        public bool PrintNotes { get; set; }
        public bool PrintRowAndColumnHeaders { get; set; }
        public PrintErrors PrintErrors { get; set; }
        public Orientation Orientation { get; set; }
        public int PaperSize { get; set; }
        public int NumberOfCopies { get; set; }
        public int Resolution { get; set; }
        public int VerticalResolution { get; set; }
        public ScalingType ScalingType { get; set; }
        public int ScalingFactor { get; set; }
        public int MaxPagesHorizontally { get; set; }
        public int MaxPagesVertically { get; set; }
        public PageNumbering PageNumbering { get; set; }
        public int StartPageNumber { get; set; }
        public PageOrder PageOrder { get; set; }
    }
}
