// Stand-in for Excel's Font, Interior, Borders, Border and XlBordersIndex
// (Microsoft.Office.Interop.Excel) over NPOI cell styles. Colours are Excel's BGR integers and
// palette indexes (ColorIndex 1-56); theme colours and tints are not kept (no theme engine).
using System;
using System.Collections.Generic;
using NPOI.SS.UserModel;
using NPOI.XSSF.UserModel;

namespace Microsoft.Office.Interop.Excel
{
    public enum XlBordersIndex
    {
        xlDiagonalDown = 5, xlDiagonalUp = 6, xlEdgeLeft = 7, xlEdgeTop = 8, xlEdgeBottom = 9, xlEdgeRight = 10,
        xlInsideVertical = 11, xlInsideHorizontal = 12
    }

    public class Font
    {
        private readonly Range range;
        internal Font(Range range) { this.range = range; }
        private IFont F { get { return range.Style.GetFont(range.Worksheet.Workbook.Npoi); } }
        private StyleCache S { get { return range.Worksheet.Workbook.Styles; } }

        public object Bold { get { return F.IsBold; } set { bool b = Convert.ToBoolean(value); Change("bold:" + b, f => f.IsBold = b); } }
        public object Italic { get { return F.IsItalic; } set { bool b = Convert.ToBoolean(value); Change("italic:" + b, f => f.IsItalic = b); } }
        public object Name { get { return F.FontName; } set { string n = Convert.ToString(value); Change("name:" + n, f => f.FontName = n); } }
        public object Size { get { return F.FontHeightInPoints; } set { double p = Convert.ToDouble(value); Change("size:" + p, f => f.FontHeightInPoints = p); } }
        public object Color { get { return S.Bgr(F); } set { int bgr = Convert.ToInt32(value); Change("color:" + bgr, f => S.SetColor(f, bgr)); } }
        public object ColorIndex
        {
            get { return StyleCache.ExcelIndex(F.Color); }
            set { int i = Convert.ToInt32(value); if (i > 0) Change("colorindex:" + i, f => f.Color = (short)(i + 7)); }
        }
        /// <summary>No theme colours here: reads as null, setting it changes nothing.</summary>
        public object ThemeColor { get { return null; } set { } }
        public object Underline
        {
            get { return F.Underline == FontUnderlineType.Single ? 2 : F.Underline == FontUnderlineType.Double ? -4119 : F.Underline == FontUnderlineType.SingleAccounting ? 4 : F.Underline == FontUnderlineType.DoubleAccounting ? 5 : -4142; }
            set
            {
                int u = Convert.ToInt32(value);
                var t = u == 2 ? FontUnderlineType.Single : u == -4119 ? FontUnderlineType.Double : u == 4 ? FontUnderlineType.SingleAccounting : u == 5 ? FontUnderlineType.DoubleAccounting : FontUnderlineType.None;
                Change("underline:" + t, f => f.Underline = t);
            }
        }

        private void Change(string key, Action<IFont> apply)
        {
            var wb = range.Worksheet.Workbook.Npoi;
            range.Restyle("font:" + key, st => st.SetFont(S.DeriveFont(st.GetFont(wb), key, apply)));
        }
    }

    public class Interior
    {
        private static readonly int[,] Patterns =
        {
            { 1, 1 }, { -4125, 2 }, { -4126, 3 }, { -4124, 4 }, { -4128, 5 }, { -4166, 6 }, { -4121, 7 }, { -4162, 8 }, { 9, 9 },
            { 10, 10 }, { 11, 11 }, { 12, 12 }, { 13, 13 }, { 14, 14 }, { 15, 15 }, { 16, 16 }, { 17, 17 }, { 18, 18 }
        };
        private readonly Range range;
        internal Interior(Range range) { this.range = range; }
        private ICellStyle St { get { return range.Style; } }
        private StyleCache S { get { return range.Worksheet.Workbook.Styles; } }

        /// <summary>The cell colour; setting it on an unfilled cell makes the fill solid.</summary>
        public object Color
        {
            get { return St.FillPattern == FillPattern.NoFill ? 16777215 : S.Bgr(St, true); }
            set { int bgr = Convert.ToInt32(value); range.Restyle("fill:" + bgr, st => { if (st.FillPattern == FillPattern.NoFill) st.FillPattern = FillPattern.SolidForeground; S.SetFillColor(st, true, bgr); }); }
        }
        public object ColorIndex
        {
            get { return St.FillPattern == FillPattern.NoFill ? -4142 : StyleCache.ExcelIndex(St.FillForegroundColor); }
            set { int i = Convert.ToInt32(value); if (i > 0) range.Restyle("fillindex:" + i, st => { if (st.FillPattern == FillPattern.NoFill) st.FillPattern = FillPattern.SolidForeground; st.FillForegroundColor = (short)(i + 7); }); }
        }
        public object Pattern
        {
            get
            {
                int p = (int)St.FillPattern;
                for (int i = 0; i < Patterns.GetLength(0); i++) if (Patterns[i, 1] == p) return Patterns[i, 0];
                return -4142;
            }
            set
            {
                int x = Convert.ToInt32(value), p = 0;
                for (int i = 0; i < Patterns.GetLength(0); i++) if (Patterns[i, 0] == x) p = Patterns[i, 1];
                range.Restyle("pattern:" + p, st => st.FillPattern = (FillPattern)p);
            }
        }
        public object PatternColor
        {
            get { return S.Bgr(St, false); }
            set { int bgr = Convert.ToInt32(value); range.Restyle("patterncolor:" + bgr, st => S.SetFillColor(st, false, bgr)); }
        }
        public object PatternColorIndex
        {
            get { return StyleCache.ExcelIndex(St.FillBackgroundColor); }
            set { int i = Convert.ToInt32(value); if (i > 0) range.Restyle("patternindex:" + i, st => st.FillBackgroundColor = (short)(i + 7)); }
        }
        /// <summary>No theme colours or tints here: they read as null, setting them changes nothing.</summary>
        public object ThemeColor { get { return null; } set { } }
        public object PatternThemeColor { get { return null; } set { } }
        public object TintAndShade { get { return null; } set { } }
    }

    public class Borders
    {
        private readonly Range range;
        internal Borders(Range range) { this.range = range; }
        public Border this[XlBordersIndex Index] { get { return new Border(range, Index); } }
    }

    /// <summary>One edge of a range. Diagonal lines are not kept: they read as none, setting them changes nothing.</summary>
    public class Border
    {
        private static readonly int[,] Styles = { { 1, 1 }, { -4115, 3 }, { -4118, 4 }, { -4119, 6 }, { 4, 9 }, { 5, 11 }, { 13, 13 } };
        private readonly Range range;
        private readonly XlBordersIndex index;
        internal Border(Range range, XlBordersIndex index) { this.range = range; this.index = index; }

        private bool Diagonal { get { return index == XlBordersIndex.xlDiagonalDown || index == XlBordersIndex.xlDiagonalUp; } }

        public object LineStyle
        {
            get
            {
                if (Diagonal) return -4142;
                int s = (int)Side(range.Style);
                if (s == 0) return -4142;
                for (int i = 0; i < Styles.GetLength(0); i++) if (Styles[i, 1] == s) return Styles[i, 0];
                return 1;
            }
            set
            {
                if (Diagonal) return;
                int x = Convert.ToInt32(value), s = 0;
                for (int i = 0; i < Styles.GetLength(0); i++) if (Styles[i, 0] == x) s = Styles[i, 1];
                Apply("line:" + s, st => SetSide(st, (BorderStyle)s, null));
            }
        }

        public object Color
        {
            get { return Diagonal ? 0 : StyleCache.BgrOfIndex(range.Worksheet.Workbook.Npoi, SideColor(range.Style)); }
            set { if (Diagonal) return; int bgr = Convert.ToInt32(value); short i = range.Worksheet.Workbook.Styles.IndexOf(bgr); Apply("bcolor:" + i, st => SetSide(st, null, i)); }
        }

        public object ColorIndex
        {
            get { return Diagonal ? -4142 : StyleCache.ExcelIndex(SideColor(range.Style)); }
            set { if (Diagonal) return; int i = Convert.ToInt32(value); if (i > 0) Apply("bindex:" + i, st => SetSide(st, null, (short)(i + 7))); }
        }

        /// <summary>No theme colours here: reads as null, setting it changes nothing.</summary>
        public object ThemeColor { get { return null; } set { } }

        private void Apply(string key, Action<ICellStyle> apply)
        {
            Func<int, int, bool> where;
            switch (index)
            {
                case XlBordersIndex.xlEdgeLeft: where = (r, c) => range.IsFirstColumn(c); break;
                case XlBordersIndex.xlEdgeRight: where = (r, c) => range.IsLastColumn(c); break;
                case XlBordersIndex.xlEdgeTop: where = (r, c) => range.IsFirstRow(r); break;
                case XlBordersIndex.xlEdgeBottom: where = (r, c) => range.IsLastRow(r); break;
                case XlBordersIndex.xlInsideVertical: where = (r, c) => !range.IsFirstColumn(c); break;
                default: where = (r, c) => !range.IsFirstRow(r); break;
            }
            var styles = range.Worksheet.Workbook.Styles;
            range.ForEachCell(c => c.CellStyle = styles.Derive(c.CellStyle, index + key, apply), where);
        }

        private BorderStyle Side(ICellStyle st)
        {
            switch (index)
            {
                case XlBordersIndex.xlEdgeLeft: case XlBordersIndex.xlInsideVertical: return st.BorderLeft;
                case XlBordersIndex.xlEdgeRight: return st.BorderRight;
                case XlBordersIndex.xlEdgeBottom: return st.BorderBottom;
                default: return st.BorderTop;
            }
        }

        private short SideColor(ICellStyle st)
        {
            switch (index)
            {
                case XlBordersIndex.xlEdgeLeft: case XlBordersIndex.xlInsideVertical: return st.LeftBorderColor;
                case XlBordersIndex.xlEdgeRight: return st.RightBorderColor;
                case XlBordersIndex.xlEdgeBottom: return st.BottomBorderColor;
                default: return st.TopBorderColor;
            }
        }

        private void SetSide(ICellStyle st, BorderStyle? line, short? color)
        {
            switch (index)
            {
                case XlBordersIndex.xlEdgeLeft: case XlBordersIndex.xlInsideVertical:
                    if (line != null) st.BorderLeft = line.Value; if (color != null) st.LeftBorderColor = color.Value; break;
                case XlBordersIndex.xlEdgeRight:
                    if (line != null) st.BorderRight = line.Value; if (color != null) st.RightBorderColor = color.Value; break;
                case XlBordersIndex.xlEdgeBottom:
                    if (line != null) st.BorderBottom = line.Value; if (color != null) st.BottomBorderColor = color.Value; break;
                default:
                    if (line != null) st.BorderTop = line.Value; if (color != null) st.TopBorderColor = color.Value; break;
            }
        }
    }

    /// <summary>Derived cell styles and fonts of one workbook, shared by (original, change) so a
    /// change over many cells adds one style per original style, not one per cell.</summary>
    internal sealed class StyleCache
    {
        private readonly IWorkbook wb;
        private readonly Dictionary<string, ICellStyle> styles = new Dictionary<string, ICellStyle>();
        private readonly Dictionary<string, IFont> fonts = new Dictionary<string, IFont>();
        internal StyleCache(IWorkbook wb) { this.wb = wb; }

        public ICellStyle Derive(ICellStyle original, string change, Action<ICellStyle> apply)
        {
            string key = original.Index + "|" + change;
            ICellStyle st;
            if (styles.TryGetValue(key, out st)) return st;
            st = wb.CreateCellStyle();
            st.CloneStyleFrom(original);
            apply(st);
            styles[key] = st;
            return st;
        }

        public IFont DeriveFont(IFont original, string change, Action<IFont> apply)
        {
            string key = original.Index + "|" + change;
            IFont f;
            if (fonts.TryGetValue(key, out f)) return f;
            f = wb.CreateFont();
            f.FontName = original.FontName; f.FontHeight = original.FontHeight; f.IsBold = original.IsBold; f.IsItalic = original.IsItalic;
            f.Underline = original.Underline; f.IsStrikeout = original.IsStrikeout; f.TypeOffset = original.TypeOffset; f.Color = original.Color;
            var xo = original as XSSFFont;
            if (xo != null && xo.GetXSSFColor() != null && xo.GetXSSFColor().RGB != null) ((XSSFFont)f).SetColor(new XSSFColor(xo.GetXSSFColor().RGB));
            apply(f);
            fonts[key] = f;
            return f;
        }

        /// <summary>Excel's ColorIndex (1-56) of an NPOI palette index; -4142 for automatic/none.</summary>
        public static int ExcelIndex(short npoiIndex) { return npoiIndex >= 8 && npoiIndex <= 63 ? npoiIndex - 7 : -4142; }

        public static int BgrOfIndex(IWorkbook wb, short index)
        {
            byte[] t = null;
            var h = wb as NPOI.HSSF.UserModel.HSSFWorkbook;
            if (h != null) { var c = h.GetCustomPalette().GetColor(index); if (c != null) t = c.GetTriplet(); }
            else { NPOI.HSSF.Util.HSSFColor c; if (NPOI.HSSF.Util.HSSFColor.GetIndexHash().TryGetValue(index, out c)) t = c.GetTriplet(); }
            return t == null ? 0 : t[0] | t[1] << 8 | t[2] << 16;
        }

        /// <summary>The palette index nearest to an Excel BGR colour.</summary>
        public short IndexOf(int bgr)
        {
            byte r = (byte)(bgr & 0xFF), g = (byte)(bgr >> 8 & 0xFF), b = (byte)(bgr >> 16 & 0xFF);
            var h = wb as NPOI.HSSF.UserModel.HSSFWorkbook;
            if (h != null) { var c = h.GetCustomPalette().FindSimilarColor(r, g, b); return c == null ? (short)8 : c.Indexed; }
            short best = 8; int dist = int.MaxValue;
            foreach (var kv in NPOI.HSSF.Util.HSSFColor.GetIndexHash())
            {
                var t = kv.Value.GetTriplet();
                int d = (t[0] - r) * (t[0] - r) + (t[1] - g) * (t[1] - g) + (t[2] - b) * (t[2] - b);
                if (kv.Key >= 8 && kv.Key <= 63 && d < dist) { dist = d; best = (short)kv.Key; }
            }
            return best;
        }

        public int Bgr(IFont f)
        {
            var x = f as XSSFFont;
            var rgb = x != null && x.GetXSSFColor() != null ? x.GetXSSFColor().RGB : null;
            return rgb != null && rgb.Length >= 3 ? rgb[rgb.Length - 3] | rgb[rgb.Length - 2] << 8 | rgb[rgb.Length - 1] << 16 : BgrOfIndex(wb, f.Color);
        }

        public void SetColor(IFont f, int bgr)
        {
            var x = f as XSSFFont;
            if (x != null) x.SetColor(new XSSFColor(new[] { (byte)(bgr & 0xFF), (byte)(bgr >> 8 & 0xFF), (byte)(bgr >> 16 & 0xFF) }));
            else f.Color = IndexOf(bgr);
        }

        public int Bgr(ICellStyle st, bool foreground)
        {
            var x = st as XSSFCellStyle;
            var c = x == null ? null : foreground ? x.FillForegroundXSSFColor : x.FillBackgroundXSSFColor;
            var rgb = c == null ? null : c.RGB;
            return rgb != null && rgb.Length >= 3 ? rgb[rgb.Length - 3] | rgb[rgb.Length - 2] << 8 | rgb[rgb.Length - 1] << 16
                : BgrOfIndex(wb, foreground ? st.FillForegroundColor : st.FillBackgroundColor);
        }

        public void SetFillColor(ICellStyle st, bool foreground, int bgr)
        {
            var x = st as XSSFCellStyle;
            if (x != null)
            {
                var c = new XSSFColor(new[] { (byte)(bgr & 0xFF), (byte)(bgr >> 8 & 0xFF), (byte)(bgr >> 16 & 0xFF) });
                if (foreground) x.SetFillForegroundColor(c); else x.SetFillBackgroundColor(c);
            }
            else if (foreground) st.FillForegroundColor = IndexOf(bgr);
            else st.FillBackgroundColor = IndexOf(bgr);
        }
    }
}
