// Stand-in for the enumerations of Infragistics.Documents.Excel. Border, fill and alignment
// values follow the numbering of the Excel file formats (as NPOI uses it).
using System;

namespace Infragistics.Documents.Excel
{
    public enum WorkbookFormat { Excel97To2003, Excel97To2003Template, Excel2007, Excel2007MacroEnabled, Excel2007MacroEnabledTemplate, Excel2007Template }

    public enum DateSystem { Excel1900, Excel1904 }

    public enum ExcelDefaultableBoolean { Default, True, False }

    public enum TextFormatMode { AsDisplayed, IgnoreCellWidth }

    public enum PositioningOptions { None }

    public enum ShapePositioningMode { MoveAndSizeWithCells, MoveWithCells, DontMoveOrSizeWithCells }

    public enum CellBorderLineStyle { None, Thin, Medium, Dashed, Dotted, Thick, Double, Hair, MediumDashed, DashDot, MediumDashDot, DashDotDot, MediumDashDotDot, SlantedDashDot }

    public enum FillPatternStyle
    {
        None, Solid, Gray50percent, Gray75percent, Gray25percent, HorizontalStripe, VerticalStripe, ReverseDiagonalStripe,
        DiagonalStripe, DiagonalCrosshatch, ThickDiagonalCrosshatch, ThinHorizontalStripe, ThinVerticalStripe,
        ThinReverseDiagonalStripe, ThinDiagonalStripe, ThinHorizontalCrosshatch, ThinDiagonalCrosshatch, Gray12percent, Gray6percent
    }

    public enum HorizontalCellAlignment { General, Left, Center, Right, Fill, Justify, CenterAcrossSelection, Distributed }

    public enum VerticalCellAlignment { Top, Center, Bottom, Justify, Distributed }

    [Flags]
    public enum DiagonalBorders { None = 0, DiagonalUp = 1, DiagonalDown = 2, All = 3 }

    [Flags]
    public enum WorksheetCellFormatOptions
    {
        None = 0, ApplyNumberFormatting = 1, ApplyAlignmentFormatting = 2, ApplyFontFormatting = 4,
        ApplyBorderFormatting = 8, ApplyFillFormatting = 16, ApplyProtectionFormatting = 32, All = 63
    }

    public enum Orientation { Default, Portrait, Landscape }

    public enum PageNumbering { Automatic, UseStartPageNumber }

    public enum PageOrder { DownThenOver, OverThenDown }

    public enum ScalingType { UseScalingFactor, FitToPages }

    public enum PrintErrors { PrintAsDisplayed, DontPrint, PrintAsDashes, PrintAsNA }
}
