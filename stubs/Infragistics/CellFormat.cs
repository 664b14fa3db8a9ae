// Stand-in for the cell formatting types of Infragistics.Documents.Excel: IWorksheetCellFormat,
// IWorkbookFont, WorkbookColorInfo, CellFill and WorkbookStyle, with the format object that
// cells, rows, columns and merged regions own.
using System.Drawing;

namespace Infragistics.Documents.Excel
{
    public interface IWorkbookFont
    {
        string Name { get; set; }
        /// <summary>Font height in twips (1/20 point); 0 keeps the workbook default.</summary>
        int Height { get; set; }
        ExcelDefaultableBoolean Bold { get; set; }
        ExcelDefaultableBoolean Italic { get; set; }
        WorkbookColorInfo ColorInfo { get; set; }
    }

    public interface IWorksheetCellFormat
    {
        HorizontalCellAlignment Alignment { get; set; }
        VerticalCellAlignment VerticalAlignment { get; set; }
        CellBorderLineStyle LeftBorderStyle { get; set; }
        CellBorderLineStyle RightBorderStyle { get; set; }
        CellBorderLineStyle TopBorderStyle { get; set; }
        CellBorderLineStyle BottomBorderStyle { get; set; }
        WorkbookColorInfo LeftBorderColorInfo { get; set; }
        WorkbookColorInfo RightBorderColorInfo { get; set; }
        WorkbookColorInfo TopBorderColorInfo { get; set; }
        WorkbookColorInfo BottomBorderColorInfo { get; set; }
        WorkbookColorInfo DiagonalBorderColorInfo { get; set; }
        CellFill Fill { get; set; }
        IWorkbookFont Font { get; }
        string FormatString { get; set; }
        int Indent { get; set; }
        ExcelDefaultableBoolean Locked { get; set; }
        int Rotation { get; set; }
        ExcelDefaultableBoolean ShrinkToFit { get; set; }
        ExcelDefaultableBoolean WrapText { get; set; }
        WorksheetCellFormatOptions FormatOptions { get; set; }
        WorkbookStyle Style { get; set; }
        void SetFormatting(IWorksheetCellFormat source);
    }

    public class WorkbookColorInfo
    {
        public WorkbookColorInfo(Color color) { Color = color; }
        public Color? Color { get; private set; }
    }

    public class CellFill
    {
        public CellFill(FillPatternStyle patternStyle, WorkbookColorInfo patternColorInfo, WorkbookColorInfo backgroundColorInfo)
        {
            PatternStyle = patternStyle; PatternColorInfo = patternColorInfo; BackgroundColorInfo = backgroundColorInfo;
        }
        public FillPatternStyle PatternStyle { get; private set; }
        public WorkbookColorInfo PatternColorInfo { get; private set; }
        public WorkbookColorInfo BackgroundColorInfo { get; private set; }
    }

    public class WorkbookStyle
    {
        public WorkbookStyle(string name) { Name = name; }
        public string Name { get; private set; }
    }

    internal sealed class WorkbookFont : IWorkbookFont
    {
        public string Name { get; set; }
        public int Height { get; set; }
        public ExcelDefaultableBoolean Bold { get; set; }
        public ExcelDefaultableBoolean Italic { get; set; }
        public WorkbookColorInfo ColorInfo { get; set; }

        internal void CopyFrom(IWorkbookFont f)
        {
            Name = f.Name; Height = f.Height; Bold = f.Bold; Italic = f.Italic; ColorInfo = f.ColorInfo;
        }
    }

    /// <summary>The format a cell, row, column or merged region owns.</summary>
    internal sealed class WorksheetCellFormat : IWorksheetCellFormat
    {
        private readonly WorkbookFont font = new WorkbookFont();

        public WorksheetCellFormat() { VerticalAlignment = VerticalCellAlignment.Bottom; }
        public WorksheetCellFormat(IWorksheetCellFormat source) : this() { if (source != null) SetFormatting(source); }

        public HorizontalCellAlignment Alignment { get; set; }
        public VerticalCellAlignment VerticalAlignment { get; set; }
        public CellBorderLineStyle LeftBorderStyle { get; set; }
        public CellBorderLineStyle RightBorderStyle { get; set; }
        public CellBorderLineStyle TopBorderStyle { get; set; }
        public CellBorderLineStyle BottomBorderStyle { get; set; }
        public WorkbookColorInfo LeftBorderColorInfo { get; set; }
        public WorkbookColorInfo RightBorderColorInfo { get; set; }
        public WorkbookColorInfo TopBorderColorInfo { get; set; }
        public WorkbookColorInfo BottomBorderColorInfo { get; set; }
        public WorkbookColorInfo DiagonalBorderColorInfo { get; set; }
        public CellFill Fill { get; set; }
        public IWorkbookFont Font { get { return font; } }
        public string FormatString { get; set; }
        public int Indent { get; set; }
        public ExcelDefaultableBoolean Locked { get; set; }
        public int Rotation { get; set; }
        public ExcelDefaultableBoolean ShrinkToFit { get; set; }
        public ExcelDefaultableBoolean WrapText { get; set; }
        public WorksheetCellFormatOptions FormatOptions { get; set; }
        public WorkbookStyle Style { get; set; }

        public void SetFormatting(IWorksheetCellFormat source)
        {
            if (source == null) throw new System.ArgumentNullException("source");
            Alignment = source.Alignment; VerticalAlignment = source.VerticalAlignment;
            LeftBorderStyle = source.LeftBorderStyle; RightBorderStyle = source.RightBorderStyle;
            TopBorderStyle = source.TopBorderStyle; BottomBorderStyle = source.BottomBorderStyle;
            LeftBorderColorInfo = source.LeftBorderColorInfo; RightBorderColorInfo = source.RightBorderColorInfo;
            TopBorderColorInfo = source.TopBorderColorInfo; BottomBorderColorInfo = source.BottomBorderColorInfo;
            DiagonalBorderColorInfo = source.DiagonalBorderColorInfo;
            Fill = source.Fill; FormatString = source.FormatString; Indent = source.Indent; Locked = source.Locked;
            Rotation = source.Rotation; ShrinkToFit = source.ShrinkToFit; WrapText = source.WrapText;
            FormatOptions = source.FormatOptions; Style = source.Style;
            if (source.Font != null) font.CopyFrom(source.Font);
        }
    }
}
