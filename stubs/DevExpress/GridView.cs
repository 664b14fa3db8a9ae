// Stand-in for DevExpress.XtraGrid.Views.Grid (GridView, hit info, customization form, layout XML) and
// DevExpress.XtraGrid.FilterEditor (DevExpress 13.2). Mouse, click, style and menu events are raised from the
// DataGridView the view fills; custom-draw and filter-popup events are declared and not raised (nothing paints
// the suite's look here).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using System.Xml.Linq;
using DevExpress.Data;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Filtering;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;

namespace DevExpress.XtraGrid.Views.Base
{
    public abstract partial class ColumnView
    {
        public event MouseEventHandler MouseDown;
        public event MouseEventHandler MouseMove;
        public event MouseEventHandler MouseUp;
        public event EventHandler MouseLeave;
        public event EventHandler DoubleClick;
        public event EventHandler Click;
        public event KeyEventHandler KeyDown;

        partial void HookMore(DataGridView t)
        {
            t.MouseDown += RaiseMouseDown; t.MouseMove += RaiseMouseMove; t.MouseUp += RaiseMouseUp; t.MouseLeave += RaiseMouseLeave;
            t.DoubleClick += RaiseDoubleClick; t.Click += RaiseClick; t.KeyDown += RaiseKeyDown; t.CellMouseClick += RaiseCellClick;
        }

        partial void UnhookMore(DataGridView t)
        {
            t.MouseDown -= RaiseMouseDown; t.MouseMove -= RaiseMouseMove; t.MouseUp -= RaiseMouseUp; t.MouseLeave -= RaiseMouseLeave;
            t.DoubleClick -= RaiseDoubleClick; t.Click -= RaiseClick; t.KeyDown -= RaiseKeyDown; t.CellMouseClick -= RaiseCellClick;
        }

        private void RaiseMouseDown(object s, MouseEventArgs e) { OnMouseDown(e); MouseDown?.Invoke(this, e); }
        private void RaiseMouseMove(object s, MouseEventArgs e) => MouseMove?.Invoke(this, e);
        private void RaiseMouseUp(object s, MouseEventArgs e) => MouseUp?.Invoke(this, e);
        private void RaiseMouseLeave(object s, EventArgs e) => MouseLeave?.Invoke(this, e);
        private void RaiseDoubleClick(object s, EventArgs e) => DoubleClick?.Invoke(this, e);
        private void RaiseClick(object s, EventArgs e) => Click?.Invoke(this, e);
        private void RaiseKeyDown(object s, KeyEventArgs e) => KeyDown?.Invoke(this, e);
        private void RaiseCellClick(object s, DataGridViewCellMouseEventArgs e) { if (e.RowIndex >= 0 && e.ColumnIndex >= 0) OnRowCellClick(e); }

        protected virtual void OnMouseDown(MouseEventArgs e) { }
        protected virtual void OnRowCellClick(DataGridViewCellMouseEventArgs e) { }

        // Shows the filter editor: FilterEditorCreated may take over (ShowFilterEditor = False), else a plain dialog opens.
        public void ShowFilterEditor(GridColumn defaultColumn)
        {
            var fc = new FilterControl { SourceControl = GridControl, FilterCriteria = ActiveFilterCriteria, Dock = DockStyle.Fill };
            var e = new FilterControlEventArgs(fc);
            OnFilterEditorCreated(e);
            if (!e.ShowFilterEditor) { fc.Dispose(); return; }
            using (var f = new Form { Text = "Filter Editor", StartPosition = FormStartPosition.CenterParent, Size = new Size(500, 300) })
            {
                var ok = new Button { Text = "OK", DialogResult = DialogResult.OK, Dock = DockStyle.Bottom };
                f.Controls.Add(fc); f.Controls.Add(ok); f.AcceptButton = ok;
                if (f.ShowDialog(GridControl) == DialogResult.OK) fc.ApplyFilter();
            }
        }

        protected virtual void OnFilterEditorCreated(FilterControlEventArgs e) => FilterEditorCreated?.Invoke(this, e);

        // Values offered in a column's filter popup: the distinct values of the loaded rows.
        protected virtual object[] GetFilterPopupValues(GridColumn column, bool showAll, OperationCompleted completed)
        {
            var vals = Enumerable.Range(0, RowCount).Select(h => GetRowCellValue(h, column)).Where(v => v != null && !(v is DBNull)).Distinct().ToArray();
            completed?.Invoke(vals);
            return vals;
        }

        // Column layout (field, visibility, order, width, sort) as XML; a missing or empty layout is ignored.
        public void SaveLayoutToXml(string xmlFile) { using (var s = File.Create(xmlFile)) SaveLayoutToStream(s); }
        public void RestoreLayoutFromXml(string xmlFile) { if (File.Exists(xmlFile)) using (var s = File.OpenRead(xmlFile)) RestoreLayoutFromStream(s); }

        private void SaveLayoutToStream(Stream stream)
        {
            new XElement("Layout", Columns.Select(c => new XElement("Column",
                new XAttribute("Name", c.Name ?? ""), new XAttribute("FieldName", c.FieldName ?? ""),
                new XAttribute("VisibleIndex", c.VisibleIndex), new XAttribute("Width", c.Width), new XAttribute("SortOrder", c.SortOrder)))).Save(stream);
        }

        private void RestoreLayoutFromStream(Stream stream)
        {
            if (stream == null || stream.CanSeek && stream.Length == 0) return;
            XElement root;
            try { root = XElement.Load(stream); } catch (System.Xml.XmlException) { return; }
            BeginUpdate();
            try
            {
                var sorts = new List<GridColumnSortInfo>();
                foreach (var x in root.Elements("Column"))
                {
                    var c = Columns.ColumnByName((string)x.Attribute("Name")) ?? Columns.ColumnByFieldName((string)x.Attribute("FieldName") ?? "");
                    if (c == null) continue;
                    c.VisibleIndex = (int?)x.Attribute("VisibleIndex") ?? c.VisibleIndex;
                    c.Width = (int?)x.Attribute("Width") ?? c.Width;
                    if (Enum.TryParse((string)x.Attribute("SortOrder"), out ColumnSortOrder o) && o != ColumnSortOrder.None) sorts.Add(new GridColumnSortInfo(c, o));
                }
                SortInfo.ClearAndAddRange(sorts.ToArray());
            }
            finally { EndUpdate(); }
        }
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public class GridView : ColumnView
    {
        private Form _customization;

        public GridView() { }
        public GridView(GridControl grid) { GridControl = grid; }

        public int IndicatorWidth { get; set; } = -1;
        public Form CustomizationForm => _customization;

        public event RowCellClickEventHandler RowCellClick;
        public event PopupMenuShowingEventHandler PopupMenuShowing;
        public event RowStyleEventHandler RowStyle;
        public event RowCellStyleEventHandler RowCellStyle;
        public event EventHandler ShowCustomizationForm;
        public event RowCellCustomDrawEventHandler CustomDrawCell;
        public event RowObjectCustomDrawEventHandler CustomDrawRowPreview;
        public event CustomDrawEventHandler CustomDrawEmptyForeground;
        public event RowIndicatorCustomDrawEventHandler CustomDrawRowIndicator;
        public event FilterPopupListBoxEventHandler ShowFilterPopupListBox;
        public event FilterPopupCheckedListBoxEventHandler ShowFilterPopupCheckedListBox;

        public GridHitInfo CalcHitInfo(Point pt)
        {
            var hi = new GridHitInfo { HitPoint = pt };
            if (Table == null) return hi;
            var h = Table.HitTest(pt.X, pt.Y);
            if (h.Type == DataGridViewHitTestType.Cell || h.Type == DataGridViewHitTestType.RowHeader)
            {
                hi.RowHandle = HandleAt(h.RowIndex);
                hi.HitTest = hi.RowHandle < 0 ? GridHitTest.Row : h.Type == DataGridViewHitTestType.Cell ? GridHitTest.RowCell : GridHitTest.RowIndicator;
            }
            else if (h.Type == DataGridViewHitTestType.ColumnHeader) hi.HitTest = GridHitTest.Column;
            else if (h.Type == DataGridViewHitTestType.None) hi.HitTest = GridHitTest.EmptyRow;
            if (h.ColumnIndex >= 0) hi.Column = Table.Columns[h.ColumnIndex].Tag as GridColumn;
            return hi;
        }

        public GridHitInfo CalcHitInfo(int x, int y) => CalcHitInfo(new Point(x, y));

        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (e.Button != MouseButtons.Right) return;
            var hi = CalcHitInfo(e.Location);
            var args = new PopupMenuShowingEventArgs(hi);
            PopupMenuShowing?.Invoke(this, args);
            // The grid's own column header menu, when the handler allows it (its items for sorting, grouping, hiding,
            // the column chooser, best fit and the filter editor); it takes the place of the control's context menu,
            // as the suite's own menus do.
            Table.ContextMenuStrip = null;
            if (!args.Allow || !hi.InColumnPanel) return;
            var menu = new ContextMenuStrip();
            void Add(Localization.GridStringId id, Action click) => menu.Items.Add(Localization.GridLocalizer.Active.GetLocalizedString(id), null, (s, a) => click());
            var col = hi.Column;
            if (col != null)
            {
                if (col.OptionsColumn.AllowSort)
                {
                    Add(Localization.GridStringId.MenuColumnSortAscending, () => SortInfo.ClearAndAddRange(new[] { new GridColumnSortInfo(col, ColumnSortOrder.Ascending) }));
                    Add(Localization.GridStringId.MenuColumnSortDescending, () => SortInfo.ClearAndAddRange(new[] { new GridColumnSortInfo(col, ColumnSortOrder.Descending) }));
                }
                if (col.GroupIndex < 0) Add(Localization.GridStringId.MenuColumnGroup, col.Group);
                else Add(Localization.GridStringId.MenuColumnUnGroup, col.UnGroup);
                if (col.OptionsColumn.AllowShowHide) Add(Localization.GridStringId.MenuColumnRemoveColumn, () => col.Visible = false);
            }
            Add(Localization.GridStringId.MenuColumnColumnCustomization, ShowCustomization);
            if (col != null) Add(Localization.GridStringId.MenuColumnBestFit, col.BestFit);
            Add(Localization.GridStringId.MenuColumnFilterEditor, () => ShowFilterEditor(col));
            Table.ContextMenuStrip = menu;
        }

        protected override void OnRowCellClick(DataGridViewCellMouseEventArgs e)
        {
            var col = Table.Columns[e.ColumnIndex].Tag as GridColumn;
            int h = HandleAt(e.RowIndex);
            if (h >= 0) RowCellClick?.Invoke(this, new RowCellClickEventArgs(new MouseEventArgs(e.Button, e.Clicks, e.X, e.Y, 0), h, col, GetRowCellValue(h, col)));
        }

        // Row and cell styles: alternating rows through the RowStyle/RowCellStyle handlers, then the format conditions, whose
        // colours and font (one other than the default) rank above the even/odd row appearances, as in the suite.
        protected override void OnCellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            int h = HandleAt(e.RowIndex);
            if (h < 0 || e.ColumnIndex < 0 || !(Table.Columns[e.ColumnIndex].Tag is GridColumn col)) return;
            var state = (h % 2 == 0 ? GridRowCellState.Even : GridRowCellState.Odd) | (h == FocusedRowHandle ? GridRowCellState.Focused : 0);
            var app = new Utils.AppearanceObject();
            RowStyle?.Invoke(this, new RowStyleEventArgs(h, state, app));
            RowCellStyle?.Invoke(this, new RowCellStyleEventArgs(h, col, state, app));
            foreach (var fc in FormatConditions)
                if (fc.Enabled && (fc.ApplyToRow || fc.Column == col) && fc.Column != null && fc.Fits(GetRowCellValue(h, fc.Column)))
                {
                    if (!fc.Appearance.BackColor.IsEmpty) app.BackColor = fc.Appearance.BackColor;
                    if (!fc.Appearance.ForeColor.IsEmpty) app.ForeColor = fc.Appearance.ForeColor;
                    if (fc.Appearance.Font != null && !fc.Appearance.Font.Equals(Utils.AppearanceObject.DefaultFont)) e.CellStyle.Font = fc.Appearance.Font;
                }
            if (!app.BackColor.IsEmpty) e.CellStyle.BackColor = app.BackColor;
            if (!app.ForeColor.IsEmpty) e.CellStyle.ForeColor = app.ForeColor;
        }

        // The column chooser: a list of the columns to tick visible.
        public void ShowCustomization()
        {
            if (_customization != null && !_customization.IsDisposed) { _customization.Activate(); return; }
            var list = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true };
            var cols = Columns.Where(c => c.CanShowInCustomizationForm).ToList();
            foreach (var c in cols) list.Items.Add(c, c.Visible);
            list.ItemCheck += (s, e) => cols[e.Index].Visible = e.NewValue == CheckState.Checked;
            _customization = new Form
            {
                Text = Localization.GridLocalizer.Active.GetLocalizedString(Localization.GridStringId.CustomizationCaption),
                FormBorderStyle = FormBorderStyle.SizableToolWindow, Size = new Size(200, 300), ShowInTaskbar = false, Owner = GridControl?.FindForm(),
            };
            _customization.Controls.Add(list);
            ShowCustomizationForm?.Invoke(this, EventArgs.Empty);
            _customization.Show();
        }

        public void HideCustomization() { if (_customization != null && !_customization.IsDisposed) _customization.Close(); }

        public RowVisibleState IsRowVisible(int rowHandle) => rowHandle >= 0 && rowHandle < RowCount ? RowVisibleState.Visible : RowVisibleState.Hidden;
    }

    public enum RowVisibleState { Hidden, Visible, Partially }

    public class FilterItem
    {
        public FilterItem(string text, object value) { Text = text; Value = value; }
        public string Text { get; }
        public object Value { get; }
        public override string ToString() => Text;
    }
}

namespace DevExpress.XtraGrid.Views.Grid.ViewInfo
{
    public enum GridHitTest { None, Column, ColumnEdge, RowCell, RowIndicator, EmptyRow, GroupPanel, RowPreview, Row }

    public class GridHitInfo
    {
        public GridHitTest HitTest { get; set; }
        public int RowHandle { get; set; } = ColumnView.GridControl_InvalidRowHandle;
        public GridColumn Column { get; set; }
        public Point HitPoint { get; set; }
        public bool InRow => HitTest == GridHitTest.RowCell || HitTest == GridHitTest.RowIndicator || HitTest == GridHitTest.RowPreview || HitTest == GridHitTest.Row;
        public bool InRowCell => HitTest == GridHitTest.RowCell;
        public bool InColumn => HitTest == GridHitTest.Column;
        public bool InColumnPanel => HitTest == GridHitTest.Column || HitTest == GridHitTest.ColumnEdge;
        public bool IsValid => HitTest != GridHitTest.None;
    }
}

namespace DevExpress.XtraGrid.FilterEditor
{
    public class GridFilterColumn : FilterColumn
    {
        public GridFilterColumn(GridColumn column) : base(column.GetCaption(), column.FieldName, column.ColumnType) { Column = column; }
        public GridColumn Column { get; }
    }

    // The view's columns as filter columns.
    public class ViewFilterColumnCollection : FilterColumnCollection, IDisposable
    {
        public ViewFilterColumnCollection(ColumnView view)
        {
            foreach (var c in view.Columns) if (c.OptionsFilter.AllowFilter) Add(new GridFilterColumn(c));
        }

        public void Dispose() { }
    }

    public static class GridCriteriaHelper
    {
        public static FilterColumn GetFilterColumnByGridColumn(FilterColumnCollection columns, GridColumn column)
            => column == null ? columns.FirstOrDefault() : columns.OfType<GridFilterColumn>().FirstOrDefault(c => c.Column == column) ?? columns.FirstOrDefault();
    }
}

namespace DevExpress.Data
{
    public delegate void OperationCompleted(object arguments);
}
