// Part of the Infragistics.Documents.Excel stand-in: reads a workbook file into the object model
// and writes the model out as .xls (HSSF) or .xlsx (XSSF) through NPOI: values, formulas, cell
// formats (number format, font, fill, borders, alignment), merged regions, column widths, row
// heights, page setup and pictures.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Text.RegularExpressions;
using NPOI.HSSF.UserModel;
using NPOI.SS.UserModel;
using NPOI.SS.Util;
using NPOI.XSSF.UserModel;
using NPOI.XSSF.UserModel.Extensions;

namespace Infragistics.Documents.Excel
{
    internal static class NpoiReader
    {
        public static Workbook Read(Stream stream)
        {
            // NPOI closes the stream it reads; the caller's stream stays open.
            var copy = new MemoryStream();
            stream.CopyTo(copy);
            copy.Position = 0;
            IWorkbook npoi = WorkbookFactory.Create(copy);
            var xssf = npoi as XSSFWorkbook;
            var wb = new Workbook(xssf == null ? WorkbookFormat.Excel97To2003 : WorkbookFormat.Excel2007);
            wb.DateSystem = (xssf != null ? xssf.IsDate1904() : ((HSSFWorkbook)npoi).InternalWorkbook.IsUsing1904DateWindowing) ? DateSystem.Excel1904 : DateSystem.Excel1900;
            var formats = new Dictionary<short, WorksheetCellFormat>();
            Func<ICellStyle, WorksheetCellFormat> fmt = st =>
            {
                WorksheetCellFormat f;
                if (st == null) return null;
                if (!formats.TryGetValue(st.Index, out f)) formats[st.Index] = f = Colors.ReadStyle(npoi, st);
                return new WorksheetCellFormat(f);
            };
            for (int i = 0; i < npoi.NumberOfSheets; i++)
            {
                ISheet s = npoi.GetSheetAt(i);
                var ws = wb.Worksheets.Add(s.SheetName);
                int maxCol = 0;
                for (int r = s.FirstRowNum; r <= s.LastRowNum; r++)
                {
                    IRow row = s.GetRow(r);
                    if (row == null) continue;
                    var wr = ws.Rows[r];
                    if (row.Height != s.DefaultRowHeight) wr.Height = row.Height;
                    if (row.IsFormatted && row.RowStyle != null) wr.CellFormat.SetFormatting(fmt(row.RowStyle));
                    foreach (ICell c in row.Cells)
                    {
                        maxCol = Math.Max(maxCol, c.ColumnIndex);
                        var wc = wr.Cells[c.ColumnIndex];
                        CellType type = c.CellType == CellType.Formula ? c.CachedFormulaResultType : c.CellType;
                        object value = null;
                        switch (type)
                        {
                            case CellType.Numeric: value = c.NumericCellValue; break;
                            case CellType.String: value = string.IsNullOrEmpty(c.StringCellValue) ? null : c.StringCellValue; break;
                            case CellType.Boolean: value = c.BooleanCellValue; break;
                            case CellType.Error: value = ErrorValue.FromCode(c.ErrorCellValue); break;
                        }
                        wc.SetLoaded(value, c.CellType == CellType.Formula ? c.CellFormula : null);
                        if (c.CellStyle != null && c.CellStyle.Index != 0) wc.SetOwnFormat(fmt(c.CellStyle));
                    }
                }
                int defaultWidth = (int)(s.DefaultColumnWidth * 256);
                for (int c = 0; c <= maxCol + 1; c++)
                {
                    int width = (int)s.GetColumnWidth(c);
                    var style = s.GetColumnStyle(c);
                    if (width == defaultWidth && !s.IsColumnHidden(c) && (style == null || style.Index == 0)) continue;
                    var col = ws.Columns[c];
                    col.Width = width;
                    col.Hidden = s.IsColumnHidden(c);
                    if (style != null && style.Index != 0) col.CellFormat.SetFormatting(fmt(style));
                }
                for (int m = 0; m < s.NumMergedRegions; m++)
                {
                    var a = s.GetMergedRegion(m);
                    ws.MergedCellsRegions.Add(a.FirstRow, a.FirstColumn, a.LastRow, a.LastColumn);
                }
                ReadPrintOptions(s, ws.PrintOptions);
                ReadPictures(s, ws);
            }
            return wb;
        }

        private static void ReadPrintOptions(ISheet s, PrintOptions p)
        {
            var ps = s.PrintSetup;
            p.TopMargin = s.GetMargin(MarginType.TopMargin); p.BottomMargin = s.GetMargin(MarginType.BottomMargin);
            p.LeftMargin = s.GetMargin(MarginType.LeftMargin); p.RightMargin = s.GetMargin(MarginType.RightMargin);
            p.HeaderMargin = ps.HeaderMargin; p.FooterMargin = ps.FooterMargin;
            p.Header = HeaderText(s.Header); p.Footer = HeaderText(s.Footer);
            p.CenterHorizontally = s.HorizontallyCenter; p.CenterVertically = s.VerticallyCenter;
            p.PrintGridlines = s.IsPrintGridlines; p.DraftQuality = ps.Draft; p.PrintInBlackAndWhite = ps.NoColor; p.PrintNotes = ps.Notes;
            p.Orientation = ps.Landscape ? Orientation.Landscape : Orientation.Portrait;
            p.PaperSize = ps.PaperSize; p.NumberOfCopies = ps.Copies; p.Resolution = ps.HResolution; p.VerticalResolution = ps.VResolution;
            p.ScalingType = s.FitToPage ? ScalingType.FitToPages : ScalingType.UseScalingFactor;
            p.ScalingFactor = ps.Scale; p.MaxPagesHorizontally = ps.FitWidth; p.MaxPagesVertically = ps.FitHeight;
            p.PageNumbering = ps.UsePage ? PageNumbering.UseStartPageNumber : PageNumbering.Automatic; p.StartPageNumber = ps.PageStart;
            p.PageOrder = ps.LeftToRight ? PageOrder.OverThenDown : PageOrder.DownThenOver;
        }

        private static string HeaderText(IHeaderFooter h)
        {
            if (h == null) return null;
            string t = (string.IsNullOrEmpty(h.Left) ? "" : "&L" + h.Left) + (string.IsNullOrEmpty(h.Center) ? "" : "&C" + h.Center) + (string.IsNullOrEmpty(h.Right) ? "" : "&R" + h.Right);
            return t.Length == 0 ? null : t;
        }

        private static void ReadPictures(ISheet s, Worksheet ws)
        {
            IEnumerable<IPicture> pictures;
            var hp = s.DrawingPatriarch as HSSFPatriarch;
            if (hp != null) pictures = hp.Children.OfType<IPicture>();
            else
            {
                var xd = s is XSSFSheet ? ((XSSFSheet)s).GetDrawingPatriarch() : null;
                pictures = xd == null ? Enumerable.Empty<IPicture>() : xd.GetShapes().OfType<IPicture>();
            }
            foreach (var pic in pictures)
            {
                var a = pic.ClientAnchor;
                var image = new WorksheetImage(Image.FromStream(new MemoryStream(pic.PictureData.Data)));
                image.PositioningMode = a.AnchorType == AnchorType.MoveAndResize ? ShapePositioningMode.MoveAndSizeWithCells
                    : a.AnchorType == AnchorType.MoveDontResize ? ShapePositioningMode.MoveWithCells : ShapePositioningMode.DontMoveOrSizeWithCells;
                image.TopLeftCornerCell = ws.Rows[a.Row1].Cells[a.Col1];
                image.BottomRightCornerCell = ws.Rows[a.Row2].Cells[a.Col2];
                bool hssf = hp != null;
                image.TopLeftCornerPosition = new PointF(Percent(a.Dx1, hssf ? 1024 : WorksheetShape.ColumnTwips(ws, a.Col1) * 635), Percent(a.Dy1, hssf ? 256 : WorksheetShape.RowTwips(ws, a.Row1) * 635));
                image.BottomRightCornerPosition = new PointF(Percent(a.Dx2, hssf ? 1024 : WorksheetShape.ColumnTwips(ws, a.Col2) * 635), Percent(a.Dy2, hssf ? 256 : WorksheetShape.RowTwips(ws, a.Row2) * 635));
                ws.Shapes.Add(image);
            }
        }

        private static float Percent(int part, int whole) { return whole <= 0 ? 0 : Math.Min(100f, part * 100f / whole); }
    }

    internal static class NpoiWriter
    {
        public static void Write(Workbook wb, Stream stream)
        {
            bool xlsx = Workbook.IsXlsx(wb.CurrentFormat);
            IWorkbook npoi = xlsx ? (IWorkbook)new XSSFWorkbook() : new HSSFWorkbook();
            // .xls files are written in the 1900 date system; .xlsx keeps the workbook's.
            bool date1904 = xlsx && wb.DateSystem == DateSystem.Excel1904;
            if (date1904) ((XSSFWorkbook)npoi).GetCTWorkbook().workbookPr.date1904 = true;
            var styles = new Dictionary<string, ICellStyle>();
            foreach (var ws in wb.Worksheets)
            {
                ISheet s = npoi.CreateSheet(ws.Name);
                foreach (var col in ws.Columns)
                {
                    if (col.Width >= 0) s.SetColumnWidth(col.Index, Math.Min(col.Width, 255 * 256));
                    if (col.Hidden) s.SetColumnHidden(col.Index, true);
                    if (col.OutlineLevel > 0) for (int l = 0; l < col.OutlineLevel; l++) s.GroupColumn(col.Index, col.Index);
                    if (col.OwnFormat != null) s.SetDefaultColumnStyle(col.Index, Style(npoi, styles, col.OwnFormat));
                }
                foreach (var wr in ws.Rows)
                {
                    IRow row = s.CreateRow(wr.Index);
                    if (wr.Height >= 0) row.Height = (short)Math.Min(wr.Height, 8190);
                    if (wr.OwnFormat != null) row.RowStyle = Style(npoi, styles, wr.OwnFormat);
                    foreach (var wc in wr.Cells)
                    {
                        ICell c = row.CreateCell(wc.ColumnIndex);
                        var region = wc.AssociatedMergedCellsRegion;
                        var f = region != null ? (WorksheetCellFormat)region.CellFormat : wc.OwnFormat ?? wr.OwnFormat ?? (ws.Columns.Find(wc.ColumnIndex) != null ? ws.Columns.Find(wc.ColumnIndex).OwnFormat : null);
                        if (f != null) c.CellStyle = Style(npoi, styles, f);
                        WriteValue(c, wc, date1904);
                    }
                }
                foreach (var r in ws.MergedCellsRegions)
                {
                    s.AddMergedRegion(new CellRangeAddress(r.FirstRow, r.LastRow, r.FirstColumn, r.LastColumn));
                    // Every cell of the region carries the region's format, as Excel draws borders per cell.
                    foreach (var cell in r)
                    {
                        IRow row = s.GetRow(cell.RowIndex) ?? s.CreateRow(cell.RowIndex);
                        (row.GetCell(cell.ColumnIndex) ?? row.CreateCell(cell.ColumnIndex)).CellStyle = Style(npoi, styles, (WorksheetCellFormat)r.CellFormat);
                    }
                }
                WritePrintOptions(s, ws.PrintOptions);
                WritePictures(npoi, s, ws, xlsx);
                s.ForceFormulaRecalculation = true;
            }
            if (npoi.NumberOfSheets == 0) npoi.CreateSheet("Sheet1");
            var buffer = new MemoryStream();
            npoi.Write(buffer, true);
            buffer.Position = 0;
            buffer.CopyTo(stream);
        }

        private static void WriteValue(ICell c, WorksheetCell wc, bool date1904)
        {
            if (wc.Formula != null)
            {
                try { c.SetCellFormula(wc.Formula.Text); }
                catch (Exception ex) { throw new InvalidOperationException(string.Format("Invalid formula {0} in cell {1}", wc.Formula, new CellReference(wc.RowIndex, wc.ColumnIndex).FormatAsString()), ex); }
                return;
            }
            object v = wc.Value;
            if (v == null) return;
            if (v is double) c.SetCellValue((double)v);
            else if (v is bool) c.SetCellValue((bool)v);
            else if (v is DateTime) c.SetCellValue(date1904 ? ((DateTime)v - new DateTime(1904, 1, 1)).TotalDays : ((DateTime)v).ToOADate());
            else if (v is ErrorValue) c.SetCellErrorValue(((ErrorValue)v).Code);
            else c.SetCellValue(v.ToString());
        }

        private static ICellStyle Style(IWorkbook npoi, Dictionary<string, ICellStyle> cache, WorksheetCellFormat f)
        {
            var font = f.Font;
            string key = string.Join("|", f.Alignment, f.VerticalAlignment, f.LeftBorderStyle, f.RightBorderStyle, f.TopBorderStyle, f.BottomBorderStyle,
                C(f.LeftBorderColorInfo), C(f.RightBorderColorInfo), C(f.TopBorderColorInfo), C(f.BottomBorderColorInfo),
                f.Fill == null ? "" : f.Fill.PatternStyle + C(f.Fill.PatternColorInfo) + C(f.Fill.BackgroundColorInfo),
                f.FormatString, f.Indent, f.Locked, f.Rotation, f.ShrinkToFit, f.WrapText, font.Name, font.Height, font.Bold, font.Italic, C(font.ColorInfo));
            ICellStyle st;
            if (cache.TryGetValue(key, out st)) return st;
            st = npoi.CreateCellStyle();
            st.Alignment = (HorizontalAlignment)(int)f.Alignment;
            st.VerticalAlignment = (VerticalAlignment)(int)f.VerticalAlignment;
            st.BorderLeft = (BorderStyle)(int)f.LeftBorderStyle; st.BorderRight = (BorderStyle)(int)f.RightBorderStyle;
            st.BorderTop = (BorderStyle)(int)f.TopBorderStyle; st.BorderBottom = (BorderStyle)(int)f.BottomBorderStyle;
            Colors.SetBorderColors(npoi, st, f);
            if (f.Fill != null && f.Fill.PatternStyle != FillPatternStyle.None)
            {
                st.FillPattern = (FillPattern)(int)f.Fill.PatternStyle;
                Colors.SetFillColors(npoi, st, f.Fill);
            }
            if (!string.IsNullOrEmpty(f.FormatString)) st.DataFormat = npoi.CreateDataFormat().GetFormat(f.FormatString);
            st.Indention = (short)f.Indent;
            st.Rotation = (short)f.Rotation;
            st.IsLocked = f.Locked != ExcelDefaultableBoolean.False;
            st.ShrinkToFit = f.ShrinkToFit == ExcelDefaultableBoolean.True;
            st.WrapText = f.WrapText == ExcelDefaultableBoolean.True;
            IFont nf = npoi.CreateFont();
            if (!string.IsNullOrEmpty(font.Name)) nf.FontName = font.Name;
            if (font.Height > 0) nf.FontHeight = font.Height;
            nf.IsBold = font.Bold == ExcelDefaultableBoolean.True;
            nf.IsItalic = font.Italic == ExcelDefaultableBoolean.True;
            Colors.SetFontColor(npoi, nf, font.ColorInfo);
            st.SetFont(nf);
            cache[key] = st;
            return st;
        }

        private static string C(WorkbookColorInfo c) { return c == null || c.Color == null ? "" : c.Color.Value.ToArgb().ToString("X"); }

        private static void WritePrintOptions(ISheet s, PrintOptions p)
        {
            var ps = s.PrintSetup;
            s.SetMargin(MarginType.TopMargin, p.TopMargin); s.SetMargin(MarginType.BottomMargin, p.BottomMargin);
            s.SetMargin(MarginType.LeftMargin, p.LeftMargin); s.SetMargin(MarginType.RightMargin, p.RightMargin);
            ps.HeaderMargin = p.HeaderMargin; ps.FooterMargin = p.FooterMargin;
            SetHeaderText(s.Header, p.Header); SetHeaderText(s.Footer, p.Footer);
            s.HorizontallyCenter = p.CenterHorizontally; s.VerticallyCenter = p.CenterVertically;
            s.IsPrintGridlines = p.PrintGridlines; ps.Draft = p.DraftQuality; ps.NoColor = p.PrintInBlackAndWhite; ps.Notes = p.PrintNotes;
            ps.Landscape = p.Orientation == Orientation.Landscape;
            ps.PaperSize = (short)p.PaperSize; ps.Copies = (short)p.NumberOfCopies;
            ps.HResolution = (short)p.Resolution; ps.VResolution = (short)p.VerticalResolution;
            s.FitToPage = p.ScalingType == ScalingType.FitToPages;
            ps.Scale = (short)p.ScalingFactor; ps.FitWidth = (short)p.MaxPagesHorizontally; ps.FitHeight = (short)p.MaxPagesVertically;
            ps.UsePage = p.PageNumbering == PageNumbering.UseStartPageNumber; ps.PageStart = (short)p.StartPageNumber;
            ps.LeftToRight = p.PageOrder == PageOrder.OverThenDown;
        }

        private static void SetHeaderText(IHeaderFooter h, string text)
        {
            if (h == null || string.IsNullOrEmpty(text)) return;
            var m = Regex.Match(text, @"^(?:&L(?<l>.*?))?(?:&C(?<c>.*?))?(?:&R(?<r>.*))?$", RegexOptions.Singleline);
            if (!m.Success || (m.Groups["l"].Length + m.Groups["c"].Length + m.Groups["r"].Length) == 0) { h.Center = text; return; }
            h.Left = m.Groups["l"].Value; h.Center = m.Groups["c"].Value; h.Right = m.Groups["r"].Value;
        }

        private static void WritePictures(IWorkbook npoi, ISheet s, Worksheet ws, bool xlsx)
        {
            IDrawing drawing = null;
            foreach (var image in ws.Shapes.OfType<WorksheetImage>())
            {
                if (image.TopLeftCornerCell == null || image.BottomRightCornerCell == null) continue;
                byte[] png;
                using (var ms = new MemoryStream()) { image.Image.Save(ms, System.Drawing.Imaging.ImageFormat.Png); png = ms.ToArray(); }
                int index = npoi.AddPicture(png, PictureType.PNG);
                drawing = drawing ?? s.CreateDrawingPatriarch();
                IClientAnchor a = npoi.GetCreationHelper().CreateClientAnchor();
                int c1 = image.TopLeftCornerCell.ColumnIndex, r1 = image.TopLeftCornerCell.RowIndex;
                int c2 = image.BottomRightCornerCell.ColumnIndex, r2 = image.BottomRightCornerCell.RowIndex;
                a.Col1 = c1; a.Row1 = r1; a.Col2 = c2; a.Row2 = r2;
                a.Dx1 = Part(image.TopLeftCornerPosition.X, xlsx ? WorksheetShape.ColumnTwips(ws, c1) * 635 : 1023);
                a.Dy1 = Part(image.TopLeftCornerPosition.Y, xlsx ? WorksheetShape.RowTwips(ws, r1) * 635 : 255);
                a.Dx2 = Part(image.BottomRightCornerPosition.X, xlsx ? WorksheetShape.ColumnTwips(ws, c2) * 635 : 1023);
                a.Dy2 = Part(image.BottomRightCornerPosition.Y, xlsx ? WorksheetShape.RowTwips(ws, r2) * 635 : 255);
                a.AnchorType = image.PositioningMode == ShapePositioningMode.MoveAndSizeWithCells ? AnchorType.MoveAndResize
                    : image.PositioningMode == ShapePositioningMode.MoveWithCells ? AnchorType.MoveDontResize : AnchorType.DontMoveAndResize;
                drawing.CreatePicture(a, index);
            }
        }

        private static int Part(float percent, int whole) { return (int)Math.Round(whole * percent / 100); }
    }
}

namespace Infragistics.Documents.Excel
{
    /// <summary>Cell styles and colours between the model and NPOI: exact RGB in .xlsx, the
    /// nearest palette colour in .xls.</summary>
    internal static class Colors
    {
        private static readonly BorderSide[] Sides = { BorderSide.LEFT, BorderSide.RIGHT, BorderSide.TOP, BorderSide.BOTTOM };

        public static WorksheetCellFormat ReadStyle(IWorkbook npoi, ICellStyle st)
        {
            var f = new WorksheetCellFormat
            {
                Alignment = (HorizontalCellAlignment)(int)st.Alignment,
                VerticalAlignment = (VerticalCellAlignment)(int)st.VerticalAlignment,
                LeftBorderStyle = (CellBorderLineStyle)(int)st.BorderLeft,
                RightBorderStyle = (CellBorderLineStyle)(int)st.BorderRight,
                TopBorderStyle = (CellBorderLineStyle)(int)st.BorderTop,
                BottomBorderStyle = (CellBorderLineStyle)(int)st.BorderBottom,
                Indent = st.Indention,
                Rotation = st.Rotation,
                Locked = st.IsLocked ? ExcelDefaultableBoolean.True : ExcelDefaultableBoolean.False,
                ShrinkToFit = st.ShrinkToFit ? ExcelDefaultableBoolean.True : ExcelDefaultableBoolean.Default,
                WrapText = st.WrapText ? ExcelDefaultableBoolean.True : ExcelDefaultableBoolean.Default,
            };
            string format = st.GetDataFormatString();
            if (!string.IsNullOrEmpty(format) && format != "General") f.FormatString = format;
            var xs = st as XSSFCellStyle;
            if (xs != null)
            {
                f.LeftBorderColorInfo = Info(xs.GetBorderColor(BorderSide.LEFT)); f.RightBorderColorInfo = Info(xs.GetBorderColor(BorderSide.RIGHT));
                f.TopBorderColorInfo = Info(xs.GetBorderColor(BorderSide.TOP)); f.BottomBorderColorInfo = Info(xs.GetBorderColor(BorderSide.BOTTOM));
            }
            else
            {
                f.LeftBorderColorInfo = Info(npoi, st.LeftBorderColor); f.RightBorderColorInfo = Info(npoi, st.RightBorderColor);
                f.TopBorderColorInfo = Info(npoi, st.TopBorderColor); f.BottomBorderColorInfo = Info(npoi, st.BottomBorderColor);
            }
            if (st.FillPattern != FillPattern.NoFill)
                f.Fill = xs != null
                    ? new CellFill((FillPatternStyle)(int)st.FillPattern, Info(xs.FillForegroundXSSFColor), Info(xs.FillBackgroundXSSFColor))
                    : new CellFill((FillPatternStyle)(int)st.FillPattern, Info(npoi, st.FillForegroundColor), Info(npoi, st.FillBackgroundColor));
            IFont font = st.GetFont(npoi);
            f.Font.Name = font.FontName;
            f.Font.Height = (int)font.FontHeight;
            f.Font.Bold = font.IsBold ? ExcelDefaultableBoolean.True : ExcelDefaultableBoolean.Default;
            f.Font.Italic = font.IsItalic ? ExcelDefaultableBoolean.True : ExcelDefaultableBoolean.Default;
            f.Font.ColorInfo = font is XSSFFont ? Info(((XSSFFont)font).GetXSSFColor()) : Info(npoi, font.Color);
            return f;
        }

        public static void SetBorderColors(IWorkbook npoi, ICellStyle st, WorksheetCellFormat f)
        {
            var infos = new[] { f.LeftBorderColorInfo, f.RightBorderColorInfo, f.TopBorderColorInfo, f.BottomBorderColorInfo };
            for (int i = 0; i < 4; i++)
            {
                if (infos[i] == null || infos[i].Color == null) continue;
                var xs = st as XSSFCellStyle;
                if (xs != null) { xs.SetBorderColor(Sides[i], Xssf(infos[i])); continue; }
                short index = Index(npoi, infos[i]);
                switch (i)
                {
                    case 0: st.LeftBorderColor = index; break;
                    case 1: st.RightBorderColor = index; break;
                    case 2: st.TopBorderColor = index; break;
                    default: st.BottomBorderColor = index; break;
                }
            }
        }

        public static void SetFillColors(IWorkbook npoi, ICellStyle st, CellFill fill)
        {
            var xs = st as XSSFCellStyle;
            if (fill.PatternColorInfo != null && fill.PatternColorInfo.Color != null)
            {
                if (xs != null) xs.SetFillForegroundColor(Xssf(fill.PatternColorInfo)); else st.FillForegroundColor = Index(npoi, fill.PatternColorInfo);
            }
            if (fill.BackgroundColorInfo != null && fill.BackgroundColorInfo.Color != null)
            {
                if (xs != null) xs.SetFillBackgroundColor(Xssf(fill.BackgroundColorInfo)); else st.FillBackgroundColor = Index(npoi, fill.BackgroundColorInfo);
            }
        }

        public static void SetFontColor(IWorkbook npoi, IFont font, WorkbookColorInfo info)
        {
            if (info == null || info.Color == null) return;
            if (font is XSSFFont) ((XSSFFont)font).SetColor(Xssf(info));
            else font.Color = Index(npoi, info);
        }

        private static XSSFColor Xssf(WorkbookColorInfo info)
        {
            var c = info.Color.Value;
            return new XSSFColor(new[] { c.R, c.G, c.B });
        }

        private static short Index(IWorkbook npoi, WorkbookColorInfo info)
        {
            var c = info.Color.Value;
            var found = ((HSSFWorkbook)npoi).GetCustomPalette().FindSimilarColor(c.R, c.G, c.B);
            return found == null ? NPOI.HSSF.Util.HSSFColor.Automatic.Index : found.Indexed;
        }

        private static WorkbookColorInfo Info(XSSFColor c)
        {
            var rgb = c == null ? null : c.RGB;
            return rgb == null || rgb.Length < 3 ? null : new WorkbookColorInfo(Color.FromArgb(rgb[rgb.Length - 3], rgb[rgb.Length - 2], rgb[rgb.Length - 1]));
        }

        private static WorkbookColorInfo Info(IWorkbook npoi, short index)
        {
            if (index == NPOI.HSSF.Util.HSSFColor.Automatic.Index || index == 0x7FFF || index == 0) return null;
            var c = ((HSSFWorkbook)npoi).GetCustomPalette().GetColor(index);
            if (c == null) return null;
            var t = c.GetTriplet();
            return new WorkbookColorInfo(Color.FromArgb(t[0], t[1], t[2]));
        }
    }
}
