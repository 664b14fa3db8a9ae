// Stand-in for DevExpress.XtraGrid.Views.Base and XtraGrid.Columns (BaseView, ColumnView, options, GridColumn, sort info;
// DevExpress 13.2). A view shows the bound rows (declared columns, or every field when none are declared) in its
// GridControl's DataGridView; row handles are data rows' display positions (grouped, a row per group value comes
// before each group's rows, with a negative handle); values read back are the bound objects' values.
// Look-only options and appearances are stored, not painted.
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
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Grid;
using DevExpress.XtraGrid.Views.Grid.ViewInfo;

namespace DevExpress.XtraGrid.Columns
{
    public enum FilterPopupMode { Default, List, CheckedList, Date }

    public class OptionsColumn
    {
        public bool AllowEdit { get; set; } = true;
        public bool ReadOnly { get; set; }
        public bool AllowShowHide { get; set; } = true;
        public bool ShowInCustomizationForm { get; set; } = true;
        public bool ShowInExpressionEditor { get; set; } = true;
        public bool AllowSort { get; set; } = true;
    }

    public class OptionsColumnFilter
    {
        public bool AllowFilter { get; set; } = true;
        public DefaultBoolean AllowFilterModeChanging { get; set; }
        public FilterPopupMode FilterPopupMode { get; set; }
    }

    public class GridColumn
    {
        private bool _visible;
        private int _visibleIndex = -1;
        private int _groupIndex = -1;
        private ColumnFilterInfo _filter = ColumnFilterInfo.Empty;

        public string Name { get; set; }
        public string Caption { get; set; }
        public string FieldName { get; set; } = "";
        public int Width { get; set; } = 75;
        public object Tag { get; set; }
        public RepositoryItem ColumnEdit { get; set; }
        public FormatInfo DisplayFormat { get; } = new FormatInfo();
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public OptionsColumn OptionsColumn { get; } = new OptionsColumn();
        public OptionsColumnFilter OptionsFilter { get; } = new OptionsColumnFilter();
        public ColumnFilterMode FilterMode { get; set; }
        /// <summary>Custom: the view's CustomColumnSort compares the column's values.</summary>
        public ColumnSortMode SortMode { get; set; }
        public UnboundColumnType UnboundType { get; set; }
        public int GroupIndex { get => _groupIndex; set { _groupIndex = value; View?.ApplySort(); } }
        public ColumnSortOrder SortOrder { get; set; }
        public Views.Base.ColumnView View { get; internal set; }
        internal PropertyDescriptor Property;

        public bool Visible { get => _visible; set { _visible = value; if (value && _visibleIndex < 0) _visibleIndex = int.MaxValue; if (!value) _visibleIndex = -1; View?.LayoutChanged(); } }
        public int VisibleIndex { get => _visibleIndex; set { _visibleIndex = value; _visible = value >= 0; View?.LayoutChanged(); } }
        public bool CanShowInCustomizationForm => OptionsColumn.ShowInCustomizationForm;

        // The type of the bound field (object when the field is unknown).
        public Type ColumnType => Property?.PropertyType ?? UnboundTypeToType();

        public ColumnFilterInfo FilterInfo
        {
            get => _filter;
            set
            {
                var v = value ?? ColumnFilterInfo.Empty;
                bool changed = v.FilterString != _filter.FilterString;
                _filter = v;
                if (changed) View?.OnColumnFilterChanged();
            }
        }

        public void BestFit() => View?.BestFitColumn(this);
        public void Group() { if (GroupIndex < 0) GroupIndex = View?.GroupedColumns.Count() ?? 0; }
        public void UnGroup() { GroupIndex = -1; }
        internal string GetCaption() => string.IsNullOrEmpty(Caption) ? FieldName : Caption;
        public override string ToString() => GetCaption();

        private Type UnboundTypeToType()
        {
            switch (UnboundType)
            {
                case UnboundColumnType.Boolean: return typeof(bool);
                case UnboundColumnType.DateTime: return typeof(DateTime);
                case UnboundColumnType.String: return typeof(string);
                case UnboundColumnType.Integer: return typeof(int);
                case UnboundColumnType.Decimal: return typeof(decimal);
                default: return typeof(object);
            }
        }
    }

    // A list, as DevExpress's (a CollectionBase), so a combo box can take it as its DataSource.
    public class GridColumnCollection : IEnumerable<GridColumn>, IList
    {
        private readonly List<GridColumn> _items = new List<GridColumn>();
        private readonly Views.Base.ColumnView _view;
        internal GridColumnCollection(Views.Base.ColumnView view) { _view = view; }

        public int Count => _items.Count;
        public GridColumn this[int index] => _items[index];
        public GridColumn this[string fieldName] => ColumnByFieldName(fieldName) ?? _items.FirstOrDefault(c => c.Name == fieldName);
        public GridColumn ColumnByFieldName(string fieldName) => _items.FirstOrDefault(c => string.Equals(c.FieldName, fieldName, StringComparison.OrdinalIgnoreCase));
        public GridColumn ColumnByName(string name) => _items.FirstOrDefault(c => c.Name == name);

        public GridColumn Add() => Add(new GridColumn());
        public GridColumn Add(GridColumn column) { column.View = _view; _items.Add(column); _view.LayoutChanged(); return column; }
        public GridColumn AddVisible(string fieldName) => Add(new GridColumn { FieldName = fieldName, Visible = true });
        public GridColumn AddVisible(string fieldName, string caption) => Add(new GridColumn { FieldName = fieldName, Caption = caption, Visible = true });
        public void AddRange(GridColumn[] columns) { foreach (var c in columns) { c.View = _view; _items.Add(c); } _view.LayoutChanged(); }
        public void Remove(GridColumn column) { _items.Remove(column); _view.SortInfo.RemoveColumn(column); _view.LayoutChanged(); }
        public void Clear() { _items.Clear(); _view.SortInfo.Clear(); _view.LayoutChanged(); }
        public bool Contains(GridColumn column) => _items.Contains(column);
        public int IndexOf(GridColumn column) => _items.IndexOf(column);
        public IEnumerator<GridColumn> GetEnumerator() => _items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => _items.GetEnumerator();
        object IList.this[int index] { get => _items[index]; set => throw new NotSupportedException(); }
        bool IList.IsReadOnly => false;
        bool IList.IsFixedSize => false;
        int IList.Add(object value) { Add((GridColumn)value); return _items.Count - 1; }
        bool IList.Contains(object value) => _items.Contains(value as GridColumn);
        int IList.IndexOf(object value) => _items.IndexOf(value as GridColumn);
        void IList.Insert(int index, object value) => throw new NotSupportedException();
        void IList.Remove(object value) => Remove((GridColumn)value);
        void IList.RemoveAt(int index) => Remove(_items[index]);
        bool ICollection.IsSynchronized => false;
        object ICollection.SyncRoot => this;
        void ICollection.CopyTo(Array array, int index) => ((ICollection)_items).CopyTo(array, index);
    }

    public class GridColumnSortInfo
    {
        public GridColumnSortInfo() { }
        public GridColumnSortInfo(GridColumn column, ColumnSortOrder sortOrder) { Column = column; SortOrder = sortOrder; }
        public GridColumn Column { get; set; }
        public ColumnSortOrder SortOrder { get; set; }
    }

    // The view's sort keys; any change re-sorts the rows.
    public class GridColumnSortInfoCollection : IEnumerable<GridColumnSortInfo>
    {
        private readonly List<GridColumnSortInfo> _items = new List<GridColumnSortInfo>();
        private readonly Views.Base.ColumnView _view;
        internal GridColumnSortInfoCollection(Views.Base.ColumnView view) { _view = view; }

        public int Count => _items.Count;
        public GridColumnSortInfo this[int index] => _items[index];
        public GridColumnSortInfo Add(GridColumn column, ColumnSortOrder order) { var s = new GridColumnSortInfo(column, order); AddCore(s); _view.ApplySort(); return s; }
        public void Add(GridColumnSortInfo info) { AddCore(info); _view.ApplySort(); }
        public void AddRange(GridColumnSortInfo[] infos) { foreach (var s in infos) AddCore(s); _view.ApplySort(); }
        public void ClearAndAddRange(GridColumnSortInfo[] infos) { ClearCore(); AddRange(infos); }
        public void Clear() { ClearCore(); _view.ApplySort(); }
        internal void RemoveColumn(GridColumn column) => _items.RemoveAll(s => s.Column == column);
        public IEnumerator<GridColumnSortInfo> GetEnumerator() => _items.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => _items.GetEnumerator();

        private void AddCore(GridColumnSortInfo s)
        {
            if (s?.Column == null) return;
            RemoveColumn(s.Column);
            s.Column.SortOrder = s.SortOrder;
            if (s.SortOrder != ColumnSortOrder.None) _items.Add(s);
        }

        private void ClearCore() { foreach (var s in _items) s.Column.SortOrder = ColumnSortOrder.None; _items.Clear(); }
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public class GridViewAppearances
    {
        public AppearanceObject EvenRow { get; } = new AppearanceObject();
        public AppearanceObject OddRow { get; } = new AppearanceObject();
        public AppearanceObject FocusedCell { get; } = new AppearanceObject();
        public AppearanceObject FocusedRow { get; } = new AppearanceObject();
        public AppearanceObject HeaderPanel { get; } = new AppearanceObject();
        public AppearanceObject SelectedRow { get; } = new AppearanceObject();
        public AppearanceObject Row { get; } = new AppearanceObject();
        public AppearanceObject Empty { get; } = new AppearanceObject();
    }

    public class OptionsBehavior
    {
        public DefaultBoolean AllowAddRows { get; set; }
        public DefaultBoolean AllowDeleteRows { get; set; }
        public bool AutoPopulateColumns { get; set; } = true;
        public bool Editable { get; set; } = true;
        public bool ReadOnly { get; set; }
    }

    public class OptionsFilter
    {
        public bool ShowAllTableValuesInCheckedFilterPopup { get; set; } = true;
        public bool UseNewCustomFilterDialog { get; set; }
    }

    public class OptionsSelection { public bool MultiSelect { get; set; } }

    public class OptionsView
    {
        public bool ShowGroupPanel { get; set; } = true;
    }

    public class OptionsColumnLayout
    {
        public bool StoreAllOptions { get; set; }
        public bool StoreAppearance { get; set; }
        public bool StoreLayout { get; set; } = true;
    }

    public class OptionsLayoutGrid
    {
        public OptionsColumnLayout Columns { get; } = new OptionsColumnLayout();
        public bool StoreAllOptions { get; set; }
        public bool StoreAppearance { get; set; }
    }

    public abstract class BaseView : Component, ISupportInitialize
    {
        private GridControl _grid;
        public string Name { get; set; }
        public object Tag { get; set; }
        public GridViewAppearances Appearance { get; } = new GridViewAppearances();

        public GridControl GridControl
        {
            get => _grid;
            set { if (_grid == value) return; var old = _grid; _grid = value; OnGridControlChanged(old); }
        }

        protected virtual void OnGridControlChanged(GridControl old) { }
        public void BeginInit() { }
        public virtual void EndInit() { }
        /// <summary>Makes the view finish its initialization; the stand-in loads its rows as soon as the data source is set, so nothing is left pending.</summary>
        public void CheckLoaded() { }
    }

    public abstract partial class ColumnView : BaseView
    {
        private readonly List<object> _rows = new List<object>();
        private readonly List<int> _tableRows = new List<int>();
        private readonly List<string> _groupTexts = new List<string>();
        private IList _source = new ArrayList();
        private PropertyDescriptorCollection _props = new PropertyDescriptorCollection(null);
        private int _focused = GridControl_InvalidRowHandle;
        private int _update;
        private bool _filling;
        public const int GridControl_InvalidRowHandle = -2147483648;

        protected ColumnView()
        {
            Columns = new GridColumnCollection(this);
            SortInfo = new GridColumnSortInfoCollection(this);
        }

        public GridColumnCollection Columns { get; }
        public GridColumnSortInfoCollection SortInfo { get; }
        public StyleFormatConditionCollection FormatConditions { get; } = new StyleFormatConditionCollection();
        public OptionsBehavior OptionsBehavior { get; } = new OptionsBehavior();
        public OptionsFilter OptionsFilter { get; } = new OptionsFilter();
        public OptionsSelection OptionsSelection { get; } = new OptionsSelection();
        public OptionsView OptionsView { get; } = new OptionsView();
        public OptionsLayoutGrid OptionsLayout { get; } = new OptionsLayoutGrid();
        public object Images { get; set; }

        // Rows shown pass the view's criteria and every column filter (see RowFilter).
        private Data.Filtering.CriteriaOperator _criteria;
        private bool _filterEnabled = true;
        public Data.Filtering.CriteriaOperator ActiveFilterCriteria { get => _criteria; set { _criteria = value; LoadData(); } }
        public bool ActiveFilterEnabled { get => _filterEnabled; set { _filterEnabled = value; LoadData(); } }
        public ColumnFilterInfo ActiveFilter => new ColumnFilterInfo(string.Join(" AND ",
            Columns.Where(c => !c.FilterInfo.IsEmpty).Select(c => c.FilterInfo.FilterString).Concat(_criteria == null ? new string[0] : new[] { _criteria.ToString() })));

        public int RowCount => _rows.Count;
        public int DataRowCount => _rows.Count;
        public int SelectedRowsCount => GetSelectedRows().Length;
        public List<GridColumn> SortedColumns => SortInfo.Select(s => s.Column).ToList();

        public event FocusedRowChangedEventHandler FocusedRowChanged;
        public event DevExpress.Data.SelectionChangedEventHandler SelectionChanged;
        public event CustomColumnSortEventHandler CustomColumnSort;
        public event EventHandler ColumnFilterChanged;
        public event EventHandler RowCountChanged;
        public event RowEventHandler RowLoaded;
        public event RowEventHandler FocusedRowLoaded;
        public event EventHandler Layout;
        public event FilterControlEventHandler FilterEditorCreated;

        internal DataGridView Table => GridControl?.Table;

        protected override void OnGridControlChanged(GridControl old)
        {
            if (old != null) Unhook(old.Table);
            if (GridControl != null) { Hook(GridControl.Table); if (GridControl.MainView != this) GridControl.MainView = this; }
        }

        // ---- data ----
        internal void LoadData()
        {
            if (GridControl == null || GridControl.MainView != this) return;
            object focused = GetRow(_focused);
            int before = _rows.Count;
            IList list = _source = GridControl.GetRows();
            _props = ListBindingHelper.GetListItemProperties(list);
            if (_props.Count == 0 && list.Count > 0) _props = TypeDescriptor.GetProperties(list[0]);
            if (Columns.Count == 0 && OptionsBehavior.AutoPopulateColumns && _props.Count > 0) PopulateColumns();
            foreach (var c in Columns) c.Property = _props.Find(c.FieldName ?? "", true);
            _rows.Clear();
            var filter = _filterEnabled ? new RowFilter(_criteria, Columns, _props) : null;
            foreach (var r in list) if (filter == null || filter.Fits(r)) _rows.Add(r);
            SortRows();
            Fill();
            int handle = focused != null ? _rows.IndexOf(focused) : -1;
            SetFocused(handle >= 0 ? handle : (_rows.Count > 0 ? 0 : GridControl_InvalidRowHandle), true);
            // An instant feedback source loads its rows on a background thread: the loaded events come after the caller is done.
            if (GridControl.DataSource is Data.Linq.LinqInstantFeedbackSource && GridControl.IsHandleCreated)
            {
                if (!_loadedPending) { _loadedPending = true; GridControl.BeginInvoke((Action)RaiseRowsLoaded); }
            }
            else RaiseRowsLoaded();
            if (before != _rows.Count) RowCountChanged?.Invoke(this, EventArgs.Empty);
        }

        private bool _loadedPending;

        private void RaiseRowsLoaded()
        {
            _loadedPending = false;
            for (int i = 0; i < _rows.Count; i++) RowLoaded?.Invoke(this, new RowEventArgs(i));
            if (IsValidRowHandle(_focused)) FocusedRowLoaded?.Invoke(this, new RowEventArgs(_focused));
        }

        private void PopulateColumns()
        {
            int i = 0;
            foreach (PropertyDescriptor p in _props)
                if (p.IsBrowsable) Columns.Add(new GridColumn { FieldName = p.Name, Caption = p.DisplayName, Visible = true, VisibleIndex = i++ });
        }

        internal void RefreshRowFromSource(int sourceIndex) => LoadData();

        public void RefreshData() => LoadData();
        public void RefreshRow(int rowHandle) { int r = TableRowOf(rowHandle); if (r >= 0) FillRow(Table.Rows[r], rowHandle); }
        public void BeginUpdate() => _update++;
        public void EndUpdate() { if (_update > 0 && --_update == 0) LayoutChanged(); }

        public object GetRow(int rowHandle) => IsValidRowHandle(rowHandle) ? _rows[rowHandle] : null;
        public object GetFocusedRow() => GetRow(_focused);
        public bool IsValidRowHandle(int rowHandle) => rowHandle >= 0 && rowHandle < _rows.Count;
        public bool IsRowLoaded(int rowHandle) => IsValidRowHandle(rowHandle);
        public void LoadRow(int rowHandle) { }
        public void EnsureRowLoaded(int rowHandle, Action<object> callback) { callback?.Invoke(GetRow(rowHandle)); }

        public int GetDataSourceRowIndex(int rowHandle)
        {
            var row = GetRow(rowHandle);
            return row == null ? -1 : _source.IndexOf(row);
        }

        public int GetFocusedDataSourceRowIndex() => GetDataSourceRowIndex(_focused);

        public int GetRowHandle(int dataSourceIndex)
        {
            if (dataSourceIndex < 0 || dataSourceIndex >= _source.Count) return GridControl_InvalidRowHandle;
            int h = _rows.IndexOf(_source[dataSourceIndex]);
            return h >= 0 ? h : GridControl_InvalidRowHandle;
        }

        public int GetVisibleRowHandle(int rowVisibleIndex) => IsValidRowHandle(rowVisibleIndex) ? rowVisibleIndex : GridControl_InvalidRowHandle;
        public int GetNextVisibleRow(int rowVisibleIndex) => rowVisibleIndex + 1 < _rows.Count ? rowVisibleIndex + 1 : -1;

        public int LocateByValue(string fieldName, object value)
        {
            var p = _props.Find(fieldName, true);
            if (p == null) return GridControl_InvalidRowHandle;
            for (int i = 0; i < _rows.Count; i++) if (Equals(p.GetValue(_rows[i]), value)) return i;
            return GridControl_InvalidRowHandle;
        }

        public object GetRowCellValue(int rowHandle, GridColumn column)
        {
            var row = GetRow(rowHandle);
            if (row == null || column == null) return null;
            var p = column.Property ?? _props.Find(column.FieldName ?? "", true);
            return p?.GetValue(row);
        }

        public object GetRowCellValue(int rowHandle, string fieldName) => GetRowCellValue(rowHandle, Columns.ColumnByFieldName(fieldName) ?? new GridColumn { FieldName = fieldName });

        internal void SetRowCellValue(int rowHandle, GridColumn column, object value)
        {
            var row = GetRow(rowHandle);
            var p = column?.Property ?? _props.Find(column?.FieldName ?? "", true);
            if (row == null || p == null || p.IsReadOnly) return;
            p.SetValue(row, value == null || p.PropertyType.IsInstanceOfType(value) ? value : Convert.ChangeType(value, Nullable.GetUnderlyingType(p.PropertyType) ?? p.PropertyType));
            RefreshRow(rowHandle);
        }

        public string GetRowCellDisplayText(int rowHandle, GridColumn column) => DisplayText(column, GetRowCellValue(rowHandle, column));
        public string GetRowCellDisplayText(int rowHandle, string fieldName) => GetRowCellDisplayText(rowHandle, Columns.ColumnByFieldName(fieldName));

        internal static string DisplayText(GridColumn column, object value)
        {
            if (column?.ColumnEdit is RepositoryItemLookUpEdit lookup) return lookup.GetDisplayText(value);
            return column == null ? Convert.ToString(value) : column.DisplayFormat.GetDisplayText(value);
        }

        // ---- focus and selection ----
        public int FocusedRowHandle { get => _focused; set => SetFocused(value, false); }

        private void SetFocused(int handle, bool force)
        {
            if (!IsValidRowHandle(handle)) handle = GridControl_InvalidRowHandle;
            if (handle == _focused && !force) return;
            int prev = _focused;
            _focused = handle;
            int r = TableRowOf(handle);
            if (r >= 0 && !_filling)
            {
                _filling = true;
                try
                {
                    var cell = Table.Rows[r].Cells.Cast<DataGridViewCell>().FirstOrDefault(c => c.Visible);
                    if (cell != null) Table.CurrentCell = cell;
                    if (!OptionsSelection.MultiSelect) { Table.ClearSelection(); Table.Rows[r].Selected = true; }
                }
                finally { _filling = false; }
            }
            if (prev != handle) FocusedRowChanged?.Invoke(this, new FocusedRowChangedEventArgs(prev, handle));
        }

        public int TopRowIndex
        {
            get => Table != null && Table.Rows.Count > 0 ? Table.FirstDisplayedScrollingRowIndex : 0;
            set { if (Table != null && value >= 0 && value < Table.Rows.Count) Table.FirstDisplayedScrollingRowIndex = value; }
        }

        public int[] GetSelectedRows()
        {
            if (Table == null) return new int[0];
            var sel = Table.SelectedRows.Cast<DataGridViewRow>().Select(r => HandleAt(r.Index)).Where(IsValidRowHandle).OrderBy(i => i).ToArray();
            return sel.Length == 0 && IsValidRowHandle(_focused) ? new[] { _focused } : sel;
        }

        public void SelectRow(int rowHandle) { int r = TableRowOf(rowHandle); if (r >= 0) Table.Rows[r].Selected = true; }

        // The table row that shows a data row, and the row handle a table row shows (a group row's is negative).
        internal int TableRowOf(int handle) => Table != null && IsValidRowHandle(handle) && handle < _tableRows.Count && _tableRows[handle] < Table.Rows.Count ? _tableRows[handle] : -1;
        internal int HandleAt(int tableRow) => Table != null && tableRow >= 0 && tableRow < Table.Rows.Count && Table.Rows[tableRow].Tag is int h ? h : GridControl_InvalidRowHandle;
        public void SelectAll() => Table?.SelectAll();
        public void ClearSelection() => Table?.ClearSelection();
        public void MoveFirst() => FocusedRowHandle = 0;

        // ---- sorting ----
        public void ClearSorting() => SortInfo.Clear();

        internal void ApplySort()
        {
            if (_rows.Count == 0) return;
            object focused = GetRow(_focused);
            SortRows();
            Fill();
            int h = focused != null ? _rows.IndexOf(focused) : -1;
            SetFocused(h >= 0 ? h : 0, true);
        }

        // Grouped columns sort first (in group order), then the sort keys of the other columns.
        internal IEnumerable<GridColumn> GroupedColumns => Columns.Where(c => c.GroupIndex >= 0).OrderBy(c => c.GroupIndex);

        private void SortRows()
        {
            var keys = GroupedColumns.Select(c => new GridColumnSortInfo(c, c.SortOrder == ColumnSortOrder.Descending ? c.SortOrder : ColumnSortOrder.Ascending))
                .Concat(SortInfo.Where(k => k.Column.GroupIndex < 0)).ToList();
            if (keys.Count == 0) return;
            var indexed = _rows.Select((r, i) => new KeyValuePair<int, object>(i, r)).ToList();
            indexed.Sort((a, b) =>
            {
                foreach (var k in keys)
                {
                    int r = CompareRows(k.Column, a, b);
                    if (r != 0) return k.SortOrder == ColumnSortOrder.Descending ? -r : r;
                }
                return a.Key.CompareTo(b.Key);
            });
            _rows.Clear();
            _rows.AddRange(indexed.Select(x => x.Value));
        }

        private int CompareRows(GridColumn column, KeyValuePair<int, object> a, KeyValuePair<int, object> b)
        {
            var p = column.Property ?? _props.Find(column.FieldName ?? "", true);
            object v1 = p?.GetValue(a.Value), v2 = p?.GetValue(b.Value);
            if (CustomColumnSort != null && column.SortMode == ColumnSortMode.Custom)
            {
                var e = new CustomColumnSortEventArgs(column, v1, v2, a.Key, b.Key, column.SortOrder);
                CustomColumnSort(this, e);
                if (e.Handled) return e.Result;
            }
            if (v1 is DBNull) v1 = null;
            if (v2 is DBNull) v2 = null;
            if (v1 == null || v2 == null) return v1 == null ? (v2 == null ? 0 : -1) : 1;
            if (v1 is IComparable c1 && v1.GetType() == v2.GetType()) return c1.CompareTo(v2);
            return string.Compare(Convert.ToString(v1), Convert.ToString(v2), StringComparison.CurrentCultureIgnoreCase);
        }

        // ---- display ----
        internal void LayoutChanged()
        {
            if (_update > 0 || GridControl == null) return;
            if (_rows.Count > 0 || Table?.Columns.Count > 0) Fill();
            Layout?.Invoke(this, EventArgs.Empty);
        }

        private bool _inFilterChanged;
        internal void OnColumnFilterChanged()
        {
            if (_inFilterChanged) return;
            _inFilterChanged = true;
            try { ColumnFilterChanged?.Invoke(this, EventArgs.Empty); } finally { _inFilterChanged = false; }
            LoadData();
        }

        internal void BestFitColumn(GridColumn column)
        {
            var dc = Table?.Columns.Cast<DataGridViewColumn>().FirstOrDefault(c => c.Tag == column);
            if (dc != null) { Table.AutoResizeColumn(dc.Index, DataGridViewAutoSizeColumnMode.AllCells); column.Width = dc.Width; }
        }


        private IEnumerable<GridColumn> VisibleColumns => Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex);

        private void Fill()
        {
            var t = Table;
            if (t == null || _update > 0) return;
            _filling = true;
            try
            {
                t.SuspendLayout();
                t.Rows.Clear();
                t.Columns.Clear();
                t.MultiSelect = OptionsSelection.MultiSelect;
                t.ReadOnly = !OptionsBehavior.Editable || OptionsBehavior.ReadOnly;
                foreach (var c in Columns) if (c.Property == null) c.Property = _props.Find(c.FieldName ?? "", true);
                foreach (var c in VisibleColumns)
                {
                    var type = c.ColumnType;
                    DataGridViewColumn dc = (type == typeof(bool) || type == typeof(bool?)) && !(c.ColumnEdit is RepositoryItemLookUpEdit)
                        ? new DataGridViewCheckBoxColumn { ThreeState = type == typeof(bool?) }
                        : (DataGridViewColumn)new DataGridViewTextBoxColumn();
                    dc.HeaderText = c.GetCaption();
                    dc.Width = c.Width;
                    dc.Tag = c;
                    dc.SortMode = DataGridViewColumnSortMode.Programmatic;
                    dc.ReadOnly = !c.OptionsColumn.AllowEdit || c.OptionsColumn.ReadOnly || c.Property == null || c.Property.IsReadOnly;
                    if (c.SortOrder != ColumnSortOrder.None) dc.HeaderCell.SortGlyphDirection = c.SortOrder == ColumnSortOrder.Ascending ? SortOrder.Ascending : SortOrder.Descending;
                    t.Columns.Add(dc);
                }
                _tableRows.Clear();
                _groupTexts.Clear();
                if (t.Columns.Count == 0) return;
                var groups = GroupedColumns.ToList();
                object[] last = null;
                for (int i = 0; i < _rows.Count; i++)
                {
                    // A group row for each grouped column whose value differs from the previous row's (and the ones below it).
                    var key = groups.Select(c => GetRowCellValue(i, c)).ToArray();
                    int level = 0;
                    while (last != null && level < key.Length && Equals(key[level], last[level])) level++;
                    for (int l = level; l < key.Length; l++)
                    {
                        _groupTexts.Add(new string(' ', 4 * l) + groups[l].GetCaption() + ": " + DisplayText(groups[l], key[l]));
                        int g = t.Rows.Add();
                        t.Rows[g].Tag = -_groupTexts.Count;
                        t.Rows[g].ReadOnly = true;
                    }
                    last = key;
                    int idx = t.Rows.Add();
                    t.Rows[idx].Tag = i;
                    _tableRows.Add(idx);
                    FillRow(t.Rows[idx], i);
                }
            }
            finally { t.ResumeLayout(); _filling = false; }
        }

        private void FillRow(DataGridViewRow row, int handle)
        {
            bool was = _filling;
            _filling = true;
            try
            {
                foreach (DataGridViewCell cell in row.Cells)
                {
                    var c = (GridColumn)cell.OwningColumn.Tag;
                    var v = GetRowCellValue(handle, c);
                    cell.Value = cell is DataGridViewCheckBoxCell ? v : DisplayText(c, v);
                }
            }
            finally { _filling = was; }
        }

        private void Hook(DataGridView t)
        {
            t.CurrentCellChanged += OnCurrentCellChanged;
            t.SelectionChanged += OnSelectionChanged;
            t.ColumnHeaderMouseClick += OnHeaderClick;
            t.CellValueChanged += OnCellValueChanged;
            t.CurrentCellDirtyStateChanged += OnDirty;
            t.CellFormatting += OnCellFormatting;
            t.RowPostPaint += OnRowPostPaint;
            HookMore(t);
        }

        private void Unhook(DataGridView t)
        {
            t.CurrentCellChanged -= OnCurrentCellChanged;
            t.SelectionChanged -= OnSelectionChanged;
            t.ColumnHeaderMouseClick -= OnHeaderClick;
            t.CellValueChanged -= OnCellValueChanged;
            t.CurrentCellDirtyStateChanged -= OnDirty;
            t.CellFormatting -= OnCellFormatting;
            t.RowPostPaint -= OnRowPostPaint;
            UnhookMore(t);
        }

        partial void HookMore(DataGridView t);
        partial void UnhookMore(DataGridView t);

        private void OnCurrentCellChanged(object sender, EventArgs e)
        {
            if (_filling || Table.CurrentCell == null) return;
            SetFocused(HandleAt(Table.CurrentCell.RowIndex), false);
        }

        private void OnSelectionChanged(object sender, EventArgs e)
        {
            if (!_filling) SelectionChanged?.Invoke(this, new DevExpress.Data.SelectionChangedEventArgs(CollectionChangeAction.Refresh, GridControl_InvalidRowHandle));
        }

        private void OnHeaderClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            if (e.Button != MouseButtons.Left || !(Table.Columns[e.ColumnIndex].Tag is GridColumn c) || !c.OptionsColumn.AllowSort) return;
            var order = c.SortOrder == ColumnSortOrder.Ascending ? ColumnSortOrder.Descending : ColumnSortOrder.Ascending;
            SortInfo.ClearAndAddRange(new[] { new GridColumnSortInfo(c, order) });
        }

        private void OnDirty(object sender, EventArgs e)
        {
            if (Table.IsCurrentCellDirty && Table.CurrentCell is DataGridViewCheckBoxCell) Table.CommitEdit(DataGridViewDataErrorContexts.Commit);
        }

        // Writes an edited cell back to the bound object.
        private void OnCellValueChanged(object sender, DataGridViewCellEventArgs e)
        {
            if (_filling || e.RowIndex < 0 || e.ColumnIndex < 0) return;
            var c = (GridColumn)Table.Columns[e.ColumnIndex].Tag;
            int h = HandleAt(e.RowIndex);
            try { SetRowCellValue(h, c, Table.Rows[e.RowIndex].Cells[e.ColumnIndex].Value); }
            catch (Exception ex) when (ex is FormatException || ex is InvalidCastException) { RefreshRow(h); }
        }

        // A group row shows its column's caption and value across the row.
        private void OnRowPostPaint(object sender, DataGridViewRowPostPaintEventArgs e)
        {
            if (!(Table.Rows[e.RowIndex].Tag is int h) || h >= 0) return;
            var r = e.RowBounds;
            if (Table.RowHeadersVisible) { r.X += Table.RowHeadersWidth; r.Width -= Table.RowHeadersWidth; }
            e.Graphics.FillRectangle(SystemBrushes.Control, r);
            using (var f = new Font(Table.Font, FontStyle.Bold))
                TextRenderer.DrawText(e.Graphics, _groupTexts[-h - 1], f, r, SystemColors.ControlText, TextFormatFlags.VerticalCenter | TextFormatFlags.Left);
        }

        protected virtual void OnCellFormatting(object sender, DataGridViewCellFormattingEventArgs e) { }
    }

    // Decides which rows a view shows: the criteria object (Contains / comparisons on fields) and each column's
    // filter text, read as OR-ed clauses "Contains([Field],'text')" or "[Field] = 'text'". A filter in any other
    // form is kept but does not hide rows.
    internal class RowFilter
    {
        private static readonly System.Text.RegularExpressions.Regex Clause = new System.Text.RegularExpressions.Regex(
            @"^\s*(?:Contains\(\[(?<f>[^\]]+)\],\s*'(?<v>(?:[^']|'')*)'\)|\[(?<f>[^\]]+)\]\s*(?<eq>=)\s*'(?<v>(?:[^']|'')*)')\s*$");
        private readonly Data.Filtering.CriteriaOperator _criteria;
        private readonly PropertyDescriptorCollection _props;
        private readonly List<List<Tuple<PropertyDescriptor, string, bool>>> _columns = new List<List<Tuple<PropertyDescriptor, string, bool>>>();

        public RowFilter(Data.Filtering.CriteriaOperator criteria, IEnumerable<GridColumn> columns, PropertyDescriptorCollection props)
        {
            _criteria = criteria; _props = props;
            foreach (var c in columns.Where(c => !c.FilterInfo.IsEmpty))
            {
                var clauses = new List<Tuple<PropertyDescriptor, string, bool>>();
                foreach (var part in System.Text.RegularExpressions.Regex.Split(c.FilterInfo.FilterString, @"\s+OR\s+", System.Text.RegularExpressions.RegexOptions.IgnoreCase))
                {
                    var m = Clause.Match(part);
                    var p = m.Success ? props.Find(m.Groups["f"].Value, true) : null;
                    if (p == null) { clauses = null; break; }
                    clauses.Add(Tuple.Create(p, m.Groups["v"].Value.Replace("''", "'"), m.Groups["eq"].Success));
                }
                if (clauses != null && clauses.Count > 0) _columns.Add(clauses);
            }
        }

        public bool Fits(object row)
        {
            foreach (var clauses in _columns)
                if (!clauses.Any(c => Matches(Convert.ToString(c.Item1.GetValue(row)), c.Item2, c.Item3))) return false;
            return _criteria == null || Eval(_criteria, row) as bool? != false;
        }

        private static bool Matches(string value, string text, bool equal) =>
            equal ? string.Equals(value, text, StringComparison.CurrentCultureIgnoreCase) : (value ?? "").IndexOf(text, StringComparison.CurrentCultureIgnoreCase) >= 0;

        private object Eval(Data.Filtering.CriteriaOperator op, object row)
        {
            switch (op)
            {
                case Data.Filtering.OperandValue v: return v.Value;
                case Data.Filtering.OperandProperty p: return _props.Find(p.Name ?? "", true)?.GetValue(row);
                case Data.Filtering.FunctionOperator f when f.OperatorType == Data.Filtering.FunctionOperatorType.Contains && f.Operands.Count == 2:
                    var text = Convert.ToString(Eval(f.Operands[1], row));
                    return string.IsNullOrEmpty(text) ? (object)null : Matches(Convert.ToString(Eval(f.Operands[0], row)), text, false);
                case Data.Filtering.BinaryOperator b:
                    object l = Eval(b.LeftOperand, row), r = Eval(b.RightOperand, row);
                    if (b.OperatorType == Data.Filtering.BinaryOperatorType.Equal) return Equals(l, r) || Convert.ToString(l) == Convert.ToString(r);
                    if (b.OperatorType == Data.Filtering.BinaryOperatorType.NotEqual) return !(Equals(l, r) || Convert.ToString(l) == Convert.ToString(r));
                    return null;
                default: return null;
            }
        }
    }
}
