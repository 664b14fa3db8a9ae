// Stand-in for Excel's _Worksheet and Range (Microsoft.Office.Interop.Excel) over an NPOI sheet:
// cells, rows and columns by 1-based index or A1 address, values, formulas, number formats,
// fonts, fills, borders, column widths, row heights, hiding and outline levels.
using System;
using System.Collections.Generic;
using System.Linq;
using NPOI.SS.UserModel;
using NPOI.SS.Util;

namespace Microsoft.Office.Interop.Excel
{
    public interface _Worksheet
    {
        Range Rows { get; }
        Range Columns { get; }
        Range Range { get; }
        Range UsedRange { get; }
    }

    public class Worksheet : _Worksheet
    {
        internal Worksheet(Workbook workbook, ISheet sheet)
        {
            Workbook = workbook;
            Sheet = sheet;
            var v = workbook.Npoi.SpreadsheetVersion;
            MaxRow = v.MaxRows; MaxColumn = v.MaxColumns;
        }

        internal Workbook Workbook { get; private set; }
        internal ISheet Sheet { get; private set; }
        internal int MaxRow { get; private set; }
        internal int MaxColumn { get; private set; }

        public Range Cells { get { return new Range(this, 1, 1, MaxRow, MaxColumn, Range.View.Cells); } }
        public Range Rows { get { return new Range(this, 1, 1, MaxRow, MaxColumn, Range.View.Rows); } }
        public Range Columns { get { return new Range(this, 1, 1, MaxRow, MaxColumn, Range.View.Columns); } }
        /// <summary>Index it with an address: Range["B2:D4"].</summary>
        public Range Range { get { return Cells; } }

        public Range UsedRange
        {
            get
            {
                int r1 = int.MaxValue, r2 = 0, c1 = int.MaxValue, c2 = 0;
                for (int r = Sheet.FirstRowNum; r <= Sheet.LastRowNum; r++)
                {
                    var row = Sheet.GetRow(r);
                    if (row == null || row.LastCellNum <= 0) continue;
                    r1 = Math.Min(r1, r + 1); r2 = r + 1;
                    c1 = Math.Min(c1, row.FirstCellNum + 1); c2 = Math.Max(c2, row.LastCellNum);
                }
                return r2 == 0 ? new Range(this, 1, 1, 1, 1, Range.View.Cells) : new Range(this, r1, c1, r2, c2, Range.View.Cells);
            }
        }

        internal Range Address(string address)
        {
            var a = CellRangeAddress.ValueOf(address.Replace("$", ""));
            int r2 = a.LastRow < 0 ? MaxRow - 1 : a.LastRow, c2 = a.LastColumn < 0 ? MaxColumn - 1 : a.LastColumn;
            return new Range(this, Math.Max(a.FirstRow, 0) + 1, Math.Max(a.FirstColumn, 0) + 1, r2 + 1, c2 + 1, Range.View.Cells);
        }
    }

    /// <summary>A rectangle of cells (1-based, inclusive), seen as cells, rows or columns.</summary>
    public class Range
    {
        internal enum View { Cells, Rows, Columns }

        private readonly Worksheet ws;
        private readonly int r1, c1, r2, c2;
        private readonly View view;

        internal Range(Worksheet ws, int r1, int c1, int r2, int c2, View view)
        {
            this.ws = ws; this.r1 = r1; this.c1 = c1; this.r2 = r2; this.c2 = c2; this.view = view;
        }

        internal Worksheet Worksheet { get { return ws; } }
        private ISheet Sheet { get { return ws.Sheet; } }
        private bool WholeColumns { get { return r1 == 1 && r2 == ws.MaxRow; } }
        private bool WholeRows { get { return c1 == 1 && c2 == ws.MaxColumn; } }

        public int Row { get { return r1; } }
        public int Column { get { return c1; } }
        public int Count { get { return view == View.Rows ? r2 - r1 + 1 : view == View.Columns ? c2 - c1 + 1 : (r2 - r1 + 1) * (c2 - c1 + 1); } }
        public Range Cells { get { return new Range(ws, r1, c1, r2, c2, View.Cells); } }
        public Range Rows { get { return new Range(ws, r1, c1, r2, c2, View.Rows); } }
        public Range Columns { get { return new Range(ws, r1, c1, r2, c2, View.Columns); } }

        /// <summary>[row, column] relative to this range, [n] the n-th row, column or cell of the
        /// view, or ["A1:B2"] an address on the sheet.</summary>
        public object this[object RowIndex, object ColumnIndex = null]
        {
            get
            {
                var address = RowIndex as string;
                if (address != null) return ws.Address(address);
                int i = Convert.ToInt32(RowIndex);
                if (ColumnIndex != null)
                {
                    int r = r1 + i - 1, c = c1 + Convert.ToInt32(ColumnIndex) - 1;
                    return new Range(ws, r, c, r, c, View.Cells);
                }
                if (view == View.Rows) return new Range(ws, r1 + i - 1, c1, r1 + i - 1, c2, View.Rows);
                if (view == View.Columns) return new Range(ws, r1, c1 + i - 1, r2, c1 + i - 1, View.Columns);
                int width = c2 - c1 + 1;
                int rr = r1 + (i - 1) / width, cc = c1 + (i - 1) % width;
                return new Range(ws, rr, cc, rr, cc, View.Cells);
            }
        }

        /// <summary>The value of the top-left cell: double, string, bool, an Excel error number or null.
        /// Setting it fills every cell; dates are stored as serial numbers.</summary>
        public object Value2
        {
            get { return ReadValue(GetCell(r1, c1, false)); }
            set { ForEachCell(c => WriteValue(c, value)); }
        }

        /// <summary>"=..." for a formula, else the value as text; setting "=..." writes a formula.</summary>
        public object Formula
        {
            get
            {
                var c = GetCell(r1, c1, false);
                if (c != null && c.CellType == CellType.Formula) return "=" + c.CellFormula;
                var v = ReadValue(c);
                return v == null ? "" : Convert.ToString(v, System.Globalization.CultureInfo.InvariantCulture);
            }
            set
            {
                var s = value as string;
                if (s != null && s.StartsWith("=")) ForEachCell(c => c.SetCellFormula(s.Substring(1)));
                else Value2 = value;
            }
        }

        public bool HasFormula
        {
            get
            {
                var c = GetCell(r1, c1, false);
                return c != null && c.CellType == CellType.Formula;
            }
        }

        public object NumberFormat
        {
            get { return Style.GetDataFormatString(); }
            set
            {
                string f = Convert.ToString(value);
                short index = ws.Workbook.Npoi.CreateDataFormat().GetFormat(f);
                Restyle("fmt:" + f, st => st.DataFormat = index);
            }
        }

        public Borders Borders { get { return new Borders(this); } }
        public Font Font { get { return new Font(this); } }
        public Interior Interior { get { return new Interior(this); } }

        /// <summary>Width of the first column in characters.</summary>
        public dynamic ColumnWidth
        {
            get { return Sheet.GetColumnWidth(c1 - 1) / 256.0; }
            set
            {
                int w = (int)Math.Round(Convert.ToDouble(value) * 256);
                for (int c = c1; c <= Math.Min(c2, c1 + 255); c++) Sheet.SetColumnWidth(c - 1, Math.Min(w, 255 * 256));
            }
        }

        /// <summary>Height of the first row in whole points.</summary>
        public int Height
        {
            get
            {
                var row = Sheet.GetRow(r1 - 1);
                return (int)Math.Round(row == null ? Sheet.DefaultRowHeightInPoints : row.HeightInPoints);
            }
            set
            {
                foreach (int r in RowNumbers(true)) (Sheet.GetRow(r - 1) ?? Sheet.CreateRow(r - 1)).HeightInPoints = value;
            }
        }

        public object Hidden
        {
            get
            {
                if (view == View.Columns) return Sheet.IsColumnHidden(c1 - 1);
                var row = Sheet.GetRow(r1 - 1);
                return row != null && row.ZeroHeight;
            }
            set
            {
                bool h = Convert.ToBoolean(value);
                if (view == View.Columns) for (int c = c1; c <= c2; c++) Sheet.SetColumnHidden(c - 1, h);
                else foreach (int r in RowNumbers(true)) (Sheet.GetRow(r - 1) ?? Sheet.CreateRow(r - 1)).ZeroHeight = h;
            }
        }

        public object OutlineLevel
        {
            get
            {
                if (view == View.Columns) return Sheet.GetColumnOutlineLevel(c1 - 1);
                var row = Sheet.GetRow(r1 - 1);
                return row == null ? 0 : row.OutlineLevel;
            }
            set
            {
                int level = Convert.ToInt32(value);
                if (view == View.Columns)
                    for (int c = c1; c <= c2; c++)
                    {
                        for (int l = Sheet.GetColumnOutlineLevel(c - 1); l < level; l++) Sheet.GroupColumn(c - 1, c - 1);
                        for (int l = Sheet.GetColumnOutlineLevel(c - 1); l > level; l--) Sheet.UngroupColumn(c - 1, c - 1);
                    }
                else
                    foreach (int r in RowNumbers(true))
                    {
                        var row = Sheet.GetRow(r - 1) ?? Sheet.CreateRow(r - 1);
                        for (int l = row.OutlineLevel; l < level; l++) Sheet.GroupRow(r - 1, r - 1);
                        for (int l = row.OutlineLevel; l > level; l--) Sheet.UngroupRow(r - 1, r - 1);
                    }
            }
        }

        /// <summary>The style of the top-left cell (or of its column, or the workbook's default).</summary>
        internal ICellStyle Style
        {
            get
            {
                var c = GetCell(r1, c1, false);
                return c != null ? c.CellStyle : Sheet.GetColumnStyle(c1 - 1) ?? ws.Workbook.Npoi.GetCellStyleAt(0);
            }
        }

        /// <summary>Gives every cell a copy of its style with one change (shared per original style);
        /// whole rows or columns also change their default style and touch only cells that exist.</summary>
        internal void Restyle(string change, Action<ICellStyle> apply)
        {
            var styles = ws.Workbook.Styles;
            ForEachCell(c => c.CellStyle = styles.Derive(c.CellStyle, change, apply));
            if (WholeColumns && !WholeRows)
                for (int c = c1; c <= c2; c++) Sheet.SetDefaultColumnStyle(c - 1, styles.Derive(Sheet.GetColumnStyle(c - 1) ?? ws.Workbook.Npoi.GetCellStyleAt(0), change, apply));
            if (WholeRows && !WholeColumns)
                foreach (int r in RowNumbers(true))
                {
                    var row = Sheet.GetRow(r - 1) ?? Sheet.CreateRow(r - 1);
                    row.RowStyle = styles.Derive(row.RowStyle ?? ws.Workbook.Npoi.GetCellStyleAt(0), change, apply);
                }
        }

        /// <summary>Runs over the cells of the range; for whole rows or columns only over cells that exist.</summary>
        internal void ForEachCell(Action<ICell> action, Func<int, int, bool> where = null)
        {
            bool existingOnly = WholeColumns || WholeRows;
            foreach (int r in RowNumbers(!WholeColumns))
            {
                var row = Sheet.GetRow(r - 1);
                if (row == null && existingOnly) continue;
                row = row ?? Sheet.CreateRow(r - 1);
                if (existingOnly)
                {
                    foreach (var cell in row.Cells.ToList())
                        if (cell.ColumnIndex + 1 >= c1 && cell.ColumnIndex + 1 <= c2 && (where == null || where(r, cell.ColumnIndex + 1))) action(cell);
                }
                else
                    for (int c = c1; c <= c2; c++)
                        if (where == null || where(r, c)) action(row.GetCell(c - 1) ?? row.CreateCell(c - 1));
            }
        }

        internal bool IsFirstRow(int r) { return r == r1; }
        internal bool IsLastRow(int r) { return r == r2; }
        internal bool IsFirstColumn(int c) { return c == c1; }
        internal bool IsLastColumn(int c) { return c == c2; }

        private IEnumerable<int> RowNumbers(bool all)
        {
            if (all && !WholeColumns) { for (int r = r1; r <= r2; r++) yield return r; yield break; }
            for (int r = Math.Max(r1, Sheet.FirstRowNum + 1); r <= Math.Min(r2, Sheet.LastRowNum + 1); r++)
                if (Sheet.GetRow(r - 1) != null) yield return r;
        }

        internal ICell GetCell(int r, int c, bool create)
        {
            var row = Sheet.GetRow(r - 1);
            if (row == null) { if (!create) return null; row = Sheet.CreateRow(r - 1); }
            return row.GetCell(c - 1) ?? (create ? row.CreateCell(c - 1) : null);
        }

        private static object ReadValue(ICell c)
        {
            if (c == null) return null;
            var type = c.CellType == CellType.Formula ? c.CachedFormulaResultType : c.CellType;
            switch (type)
            {
                case CellType.Numeric: return c.NumericCellValue;
                case CellType.String: return string.IsNullOrEmpty(c.StringCellValue) ? null : c.StringCellValue;
                case CellType.Boolean: return c.BooleanCellValue;
                case CellType.Error: return -2146826288 + c.ErrorCellValue; // Excel's CVErr numbers, e.g. #DIV/0! = -2146826281
                default: return null;
            }
        }

        private static void WriteValue(ICell c, object v)
        {
            if (v == null || v is DBNull) { c.SetBlank(); return; }
            if (v is string) c.SetCellValue((string)v);
            else if (v is bool) c.SetCellValue((bool)v);
            else if (v is DateTime) c.SetCellValue(((DateTime)v).ToOADate());
            else if (v is IConvertible && !(v is char) && !(v is Enum)) c.SetCellValue(Convert.ToDouble(v, System.Globalization.CultureInfo.InvariantCulture));
            else c.SetCellValue(v.ToString());
        }
    }
}
