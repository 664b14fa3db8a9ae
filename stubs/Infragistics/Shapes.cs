// Stand-in for the shape types of Infragistics.Documents.Excel (WorksheetShape, WorksheetImage,
// ShapeFill, ShapeOutline, WorksheetShapeCollection): pictures anchored to cells, with their
// bounds in twips worked out from column widths and row heights.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;

namespace Infragistics.Documents.Excel
{
    public class ShapeFill { }

    public class ShapeOutline { }

    public abstract class WorksheetShape
    {
        public ShapePositioningMode PositioningMode { get; set; }
        public WorksheetCell TopLeftCornerCell { get; set; }
        public WorksheetCell BottomRightCornerCell { get; set; }
        /// <summary>Offset within the anchor cell, in percent of its width (X) and height (Y).</summary>
        public PointF TopLeftCornerPosition { get; set; }
        public PointF BottomRightCornerPosition { get; set; }
        public ShapeFill Fill { get; set; }
        public ShapeOutline Outline { get; set; }

        public Rectangle GetBoundsInTwips(PositioningOptions options)
        {
            if (TopLeftCornerCell == null || BottomRightCornerCell == null) return Rectangle.Empty;
            var s = TopLeftCornerCell.Worksheet;
            int left = Offset(s, TopLeftCornerCell.ColumnIndex, TopLeftCornerPosition.X, ColumnTwips);
            int top = Offset(s, TopLeftCornerCell.RowIndex, TopLeftCornerPosition.Y, RowTwips);
            int right = Offset(s, BottomRightCornerCell.ColumnIndex, BottomRightCornerPosition.X, ColumnTwips);
            int bottom = Offset(s, BottomRightCornerCell.RowIndex, BottomRightCornerPosition.Y, RowTwips);
            return Rectangle.FromLTRB(left, top, right, bottom);
        }

        public void SetBoundsInTwips(Worksheet worksheet, Rectangle bounds, PositioningOptions options)
        {
            int c1, r1, c2, r2;
            float x1, y1, x2, y2;
            ToCell(worksheet, bounds.Left, ColumnTwips, out c1, out x1);
            ToCell(worksheet, bounds.Top, RowTwips, out r1, out y1);
            ToCell(worksheet, bounds.Right, ColumnTwips, out c2, out x2);
            ToCell(worksheet, bounds.Bottom, RowTwips, out r2, out y2);
            TopLeftCornerCell = worksheet.Rows[r1].Cells[c1];
            BottomRightCornerCell = worksheet.Rows[r2].Cells[c2];
            TopLeftCornerPosition = new PointF(x1, y1);
            BottomRightCornerPosition = new PointF(x2, y2);
        }

        /// <summary>Column width in twips (7 px per character plus 5 px padding; 64 px by default).</summary>
        internal static int ColumnTwips(Worksheet s, int c)
        {
            var col = s.Columns.Find(c);
            if (col != null && col.Hidden) return 0;
            return col == null || col.Width < 0 ? 960 : (int)Math.Round(col.Width / 256.0 * 7 + 5) * 15;
        }

        /// <summary>Row height in twips (255, 12.75 pt, by default).</summary>
        internal static int RowTwips(Worksheet s, int r)
        {
            var row = s.Rows.Find(r);
            return row == null || row.Height < 0 ? 255 : row.Height;
        }

        private static int Offset(Worksheet s, int index, float percent, Func<Worksheet, int, int> size)
        {
            int twips = 0;
            for (int i = 0; i < index; i++) twips += size(s, i);
            return twips + (int)Math.Round(size(s, index) * percent / 100);
        }

        private static void ToCell(Worksheet s, int twips, Func<Worksheet, int, int> size, out int index, out float percent)
        {
            index = 0;
            while (twips >= size(s, index) && index < 16383) { twips -= size(s, index); index++; }
            int cell = size(s, index);
            percent = cell == 0 ? 0 : twips * 100f / cell;
        }
    }

    public class WorksheetImage : WorksheetShape
    {
        public WorksheetImage(Image image)
        {
            if (image == null) throw new ArgumentNullException("image");
            Image = image;
        }
        public Image Image { get; private set; }
    }

    public class WorksheetShapeCollection : IEnumerable<WorksheetShape>
    {
        private readonly List<WorksheetShape> items = new List<WorksheetShape>();
        public void Add(WorksheetShape shape) { items.Add(shape); }
        public IEnumerator<WorksheetShape> GetEnumerator() { return items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }
}
