// Stand-in for Janus.Windows.GridEX.GridEX (Janus WinForms Controls Suite): a data grid over a bound list,
// shown by a DataGridView in virtual mode; keeps rows, current row, selection, sort and filter and raises the grid's events.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace Janus.Windows.GridEX
{
    public class GridEX : UserControl, ISupportInitialize
    {
        private readonly InnerView view;
        private readonly List<GridEXRow> rows = new List<GridEXRow>();      // shown: filtered and sorted
        private readonly List<GridEXRow> allRows = new List<GridEXRow>();   // loaded, in list order
        private object dataSource;
        private string dataMember = "";
        private IBindingList boundList;
        private GridEXTable rootTable;
        private GridEXLayout currentLayout;
        private bool bindingSuspended, building, syncing;
        private int current = -1;
        private InheritableBoolean allowEdit = InheritableBoolean.Default;
        private SelectionMode selectionMode;
        private readonly List<object> items = new List<object>();
        private Form fieldChooser;

        public GridEX()
        {
            view = new InnerView
            {
                Dock = DockStyle.Fill, VirtualMode = true, AutoGenerateColumns = false, AllowUserToAddRows = false, AllowUserToDeleteRows = false,
                AllowUserToOrderColumns = true, RowHeadersVisible = false, SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                MultiSelect = false, BackgroundColor = SystemColors.Window, BorderStyle = System.Windows.Forms.BorderStyle.None,
                EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
            };
            view.CellValueNeeded += OnCellValueNeeded;
            view.CellValuePushed += OnCellValuePushed;
            view.CellFormatting += OnCellFormatting;
            view.CellBeginEdit += OnCellBeginEdit;
            view.CurrentCellDirtyStateChanged += (s, e) => { if (view.IsCurrentCellDirty && view.CurrentCell is DataGridViewCheckBoxCell) view.CommitEdit(DataGridViewDataErrorContexts.Commit); };
            view.CellDoubleClick += (s, e) => { if (e.RowIndex >= 0 && e.RowIndex < rows.Count) RowDoubleClick?.Invoke(this, new RowActionEventArgs(rows[e.RowIndex])); };
            view.CellContentClick += (s, e) => { if (e.RowIndex >= 0 && view.Columns[e.ColumnIndex] is DataGridViewLinkColumn) LinkClicked?.Invoke(this, new ColumnActionEventArgs(ColumnAt(e.ColumnIndex))); };
            view.SelectionChanged += (s, e) => { if (!building) SelectionChanged?.Invoke(this, EventArgs.Empty); };
            view.CurrentCellChanged += (s, e) =>
            {
                if (building || syncing || view.CreatingHandle) return;
                if (view.CurrentCell != null) current = view.CurrentCell.RowIndex;
                SyncPosition();
                CurrentCellChanged?.Invoke(this, EventArgs.Empty);
            };
            view.HandleMade = SyncCurrent;
            view.ValuePushed = () => { if (view.RowCount != rows.Count) ApplyView(CurrentRow?.DataRow); };
            view.ColumnHeaderMouseClick += OnHeaderClick;
            view.ColumnDisplayIndexChanged += (s, e) => { if (!building && e.Column.Tag is GridEXColumn c) { c.Position = e.Column.DisplayIndex; ColumnMoved?.Invoke(this, new ColumnActionEventArgs(c)); } };
            view.ColumnWidthChanged += (s, e) => { if (!building && e.Column.Tag is GridEXColumn c) c.Width = e.Column.Width; };
            view.UserDeletingRow += (s, e) => { e.Cancel = true; DeleteSelected(); };
            view.DoubleClick += (s, e) => OnDoubleClick(e);
            view.Click += (s, e) => OnClick(e);
            view.MouseDown += (s, e) => OnMouseDown(e);
            view.MouseUp += (s, e) => OnMouseUp(e);
            view.MouseMove += (s, e) => OnMouseMove(e);
            view.MouseDoubleClick += (s, e) => OnMouseDoubleClick(e);
            view.KeyDown += (s, e) => OnKeyDown(e);
            view.KeyUp += (s, e) => OnKeyUp(e);
            view.KeyPress += (s, e) => OnKeyPress(e);
            view.DragEnter += (s, e) => OnDragEnter(e);
            view.DragOver += (s, e) => OnDragOver(e);
            view.DragDrop += (s, e) => OnDragDrop(e);
            Controls.Add(view);
            RootTable = new GridEXTable();
            Layouts = new GridEXLayoutCollection(this);
        }

        public event EventHandler SelectionChanged, CurrentCellChanged, RowCountChanged, SortKeysChanged, FilterApplied, FieldChooserClosed, LayoutLoad, RecordUpdated, RecordsDeleted, CurrentLayoutChanged;
        public event CancelEventHandler ApplyingFilter, DeletingRecords;
        /// <summary>Raised before an edited record is committed; cancelling it puts the cell's old value back.</summary>
        public event CancelEventHandler UpdatingRecord;
        public event RowLoadEventHandler LoadingRow, FormattingRow;
        public event RowActionEventHandler RowDoubleClick;
        public event ColumnActionEventHandler CellUpdated, CellValueChanged, ColumnMoved, ColumnVisibleChanged, LinkClicked, ColumnButtonClick, ColumnHeaderClick;
        public event UpdatingCellEventHandler UpdatingCell;
        public event EditingCellEventHandler EditingCell;
        public event CurrentCellChangingEventHandler CurrentCellChanging;
        public event InitCustomEditEventHandler InitCustomEdit;
        public event EndCustomEditEventHandler EndCustomEdit;
        public event RowCheckStateChangeEventHandler RowCheckStateChanged;

        // Settings kept for looks only.
        public new BorderStyle BorderStyle { get; set; }
        public VisualStyle VisualStyle { get; set; }
        public GridLines GridLines { get; set; }
        public GridLineStyle GridLineStyle { get; set; }
        public FocusStyle FocusStyle { get; set; }
        public HideSelection HideSelection { get; set; }
        public CellToolTip CellToolTip { get; set; }
        public TabKeyBehavior TabKeyBehavior { get; set; }
        public UpdateMode UpdateMode { get; set; }
        public EditMode EditMode { get; set; }
        public GroupMode GroupMode { get; set; }
        public View View { get; set; }
        public TotalRowPosition TotalRowPosition { get; set; }
        public InheritableBoolean TotalRow { get; set; } = InheritableBoolean.Default;
        public InheritableBoolean AllowRemoveColumns { get; set; } = InheritableBoolean.Default;
        public bool AllowColumnDrag { get; set; } = true;
        public bool AllowCardSizing { get; set; }
        public bool AlternatingColors { get; set; }
        public bool AutoEdit { get; set; }
        public bool ColumnAutoResize { get; set; }
        public bool DynamicFiltering { get; set; }
        public bool GroupByBoxVisible { get; set; }
        public bool Hierarchical { get; set; }
        public bool KeepRowSettings { get; set; }
        public bool SaveSettings { get; set; }
        public bool SelectOnExpand { get; set; }
        public bool ShowOnlyPredefinedDetails { get; set; }
        public int FrozenColumns { get; set; }
        public int ScrollBarWidth { get; set; }
        public string SettingsKey { get; set; }
        public string CardCaptionPrefix { get; set; }
        public string BuiltInTextsData { get; set; }
        public ImageList ImageList { get; set; }
        private GridEXLayout designTimeLayout;
        private bool initializing;
        /// <summary>The designer's layout: applied at EndInit, or at once when set outside BeginInit/EndInit (a derived designer's layout).</summary>
        public GridEXLayout DesignTimeLayout
        {
            get => designTimeLayout;
            set { designTimeLayout = value; if (!initializing && value != null) CurrentLayout = value; }
        }
        public GridEXFormatStyle GroupByBoxFormatStyle { get; } = new GridEXFormatStyle();
        public GridEXFormatStyle HeaderFormatStyle { get; } = new GridEXFormatStyle();
        public GridEXFormatStyle RowFormatStyle { get; } = new GridEXFormatStyle();
        public GridEXFormatStyle AlternatingRowFormatStyle { get; } = new GridEXFormatStyle();
        public BoundMode BoundMode { get; set; }
        public GridEXFormatStyle SelectedFormatStyle { get; } = new GridEXFormatStyle();
        public GridEXFormatStyle SelectedInactiveFormatStyle { get; } = new GridEXFormatStyle();
        public GridEXFormatStyle TotalRowFormatStyle { get; } = new GridEXFormatStyle();
        public WatermarkImage WatermarkImage { get; } = new WatermarkImage();
        public GridEXDropDownCollection DropDowns { get; } = new GridEXDropDownCollection();
        public GridEXLayoutCollection Layouts { get; }

        public InheritableBoolean AllowEdit
        {
            get => allowEdit;
            set
            {
                // Only the columns' editability changes: the rows, current cell and an edit in progress stay.
                allowEdit = value;
                foreach (DataGridViewColumn col in view.Columns) if (col.Tag is GridEXColumn c) col.ReadOnly = IsReadOnly(c);
            }
        }
        private InheritableBoolean allowDelete = InheritableBoolean.Default;
        /// <summary>True lets the Delete key remove the selected rows from the bound list.</summary>
        public InheritableBoolean AllowDelete
        {
            get => allowDelete;
            set { allowDelete = value; view.AllowUserToDeleteRows = value == InheritableBoolean.True; }
        }

        public InheritableBoolean ColumnHeaders
        {
            get => view.ColumnHeadersVisible ? InheritableBoolean.True : InheritableBoolean.False;
            set => view.ColumnHeadersVisible = value != InheritableBoolean.False;
        }

        public SelectionMode SelectionMode
        {
            get => selectionMode;
            set { selectionMode = value; view.MultiSelect = value != SelectionMode.SingleSelection; }
        }

        public GridEXTable RootTable
        {
            get => rootTable;
            set { if (rootTable != null) rootTable.Grid = null; rootTable = value ?? new GridEXTable(); rootTable.Grid = this; StructureChanged(); }
        }
        public GridEXTable CurrentTable => RootTable;

        public GridEXLayout CurrentLayout
        {
            get => currentLayout;
            set
            {
                currentLayout = value;
                if (value != null && GridEXLayout.Read(value.LayoutString, RootTable)) LayoutLoad?.Invoke(this, EventArgs.Empty);
                CurrentLayoutChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public object DataSource { get => dataSource; set => SetDataBinding(value, dataMember); }
        public string DataMember { get => dataMember; set => SetDataBinding(dataSource, value); }

        public void SetDataBinding(object source, string member)
        {
            if (boundList != null) boundList.ListChanged -= OnListChanged;
            dataSource = source;
            dataMember = member ?? "";
            boundList = List as IBindingList;
            if (boundList != null) boundList.ListChanged += OnListChanged;
            // A table from a layout made for other data (none of its bound fields in the list) gives way to the list's own fields.
            var fields = RootTable.Columns.Count == 0 ? null : ItemProperties(List);
            if (RootTable.Columns.Count == 0 || (fields != null && fields.Count > 0 && RootTable.Columns.Where(c => !string.IsNullOrEmpty(c.DataMember)).Any()
                && !RootTable.Columns.Any(c => !string.IsNullOrEmpty(c.DataMember) && fields.Find(c.DataMember, true) != null))) RetrieveStructure();
            Refetch();
        }

        private IList List => dataSource == null ? null : ListBindingHelper.GetList(dataSource, dataMember) as IList
            ?? (ListBindingHelper.GetList(dataSource, dataMember) as IEnumerable)?.Cast<object>().ToList();

        private void OnListChanged(object sender, ListChangedEventArgs e)
        {
            if (e.ListChangedType == ListChangedType.ItemChanged) { view.Invalidate(); return; }
            if (IsHandleCreated && InvokeRequired) BeginInvoke((Action)Refetch); else Refetch();
        }

        /// <summary>Makes one column per field of the bound list.</summary>
        public void RetrieveStructure()
        {
            building = true;
            RootTable.Columns.Clear();
            var props = ItemProperties(List);
            if (props != null)
                foreach (PropertyDescriptor p in props)
                    RootTable.Columns.Add(new GridEXColumn(p.Name, p.PropertyType == typeof(bool) ? ColumnType.CheckBox : ColumnType.Text)
                        { Caption = p.DisplayName, DataMember = p.Name, Type = p.PropertyType });
            building = false;
            StructureChanged();
        }

        /// <summary>The fields of the list's objects (ITypedList, else the element type or first object).</summary>
        private static PropertyDescriptorCollection ItemProperties(IList list)
        {
            if (list == null) return null;
            if (list is ITypedList typed) return typed.GetItemProperties(null);
            var element = list.GetType().GetInterfaces().Concat(new[] { list.GetType() })
                .Where(t => t.IsGenericType && t.GetGenericTypeDefinition() == typeof(IEnumerable<>)).Select(t => t.GetGenericArguments()[0]).FirstOrDefault();
            if (element != null && element != typeof(object)) return TypeDescriptor.GetProperties(element);
            return list.Count > 0 && list[0] != null ? TypeDescriptor.GetProperties(list[0]) : null;
        }

        public void SuspendBinding() => bindingSuspended = true;
        public void ResumeBinding() { bindingSuspended = false; Refetch(); }

        /// <summary>Reloads the rows from the bound list, keeping the current row where it can.</summary>
        public void Refetch()
        {
            if (bindingSuspended) return;
            var currentData = CurrentRow?.DataRow;
            var list = List;
            allRows.Clear();
            if (list != null)
                foreach (var item in list) LoadRow(item);
            ApplyView(currentData);
        }

        /// <summary>Loads a row for the item; a self-referencing table loads the item's child list under it, expanded.</summary>
        private void LoadRow(object item)
        {
            var row = new GridEXRow(this, RootTable, item);
            LoadingRow?.Invoke(this, new RowLoadEventArgs(row));
            allRows.Add(row);
            var childList = RootTable.HierarchicalMode == HierarchicalMode.SelfReferencing ? RootTable.SelfReferencingSettings.ChildListMember : null;
            if (!string.IsNullOrEmpty(childList) && GridEXRow.Member(item, childList) is IEnumerable children)
                foreach (var child in children) LoadRow(child);
        }

        /// <summary>Shows the loaded rows that pass the filter, in sort order.</summary>
        private void ApplyView(object currentData)
        {
            rows.Clear();
            rows.AddRange(allRows.Where(r => RootTable.FilterCondition?.Evaluate(r) ?? true));
            var keys = RootTable.Groups.Where(g => g.Column != null).Select(g => new GridEXSortKey(g.Column, g.SortOrder)).Concat(RootTable.SortKeys.Where(k => k.Column != null)).ToList();
            if (keys.Count > 0) rows.Sort((a, b) => CompareRows(a, b, keys));
            foreach (var r in rows) FormattingRow?.Invoke(this, new RowLoadEventArgs(r));
            building = true;
            var oldCount = view.RowCount;
            // While the view pushes an edited value its rows and current cell stay (they catch up after it, see InnerView);
            // a view without columns (a disposed one) holds no rows: Mono's would add a column and throw.
            if (!view.Pushing) { view.RowCount = 0; if (view.Columns.Count > 0) view.RowCount = rows.Count; }
            building = false;
            if (oldCount != rows.Count) RowCountChanged?.Invoke(this, EventArgs.Empty);
            // A grid bound again to its list takes the list's binding position as its current row, as the real grid does.
            var shown = currentData ?? BoundCurrent();
            var index = rows.FindIndex(r => Equals(r.DataRow, shown));
            current = index >= 0 ? index : rows.Count > 0 ? 0 : -1;
            if (!view.Pushing) SyncCurrent();
            SyncPosition();
            view.Invalidate();
            RowsLoaded?.Invoke();
            SelectionChanged?.Invoke(this, EventArgs.Empty);
        }

        private static int CompareRows(GridEXRow a, GridEXRow b, List<GridEXSortKey> keys)
        {
            foreach (var k in keys)
            {
                object va = a.Cells[k.Column].Value, vb = b.Cells[k.Column].Value;
                int c = k.Column.SortComparer?.Compare(va, vb) ?? (k.Column.CompareTarget == ColumnCompareTarget.Text
                    ? string.Compare(a.Cells[k.Column].Text, b.Cells[k.Column].Text, StringComparison.CurrentCultureIgnoreCase) : GridEXRow.Compare(va, vb));
                if (c != 0) return k.SortOrder == SortOrder.Descending ? -c : c;
            }
            return 0;
        }

        internal void FilterChanged() { ApplyView(CurrentRow?.DataRow); FilterApplied?.Invoke(this, EventArgs.Empty); }
        internal void SortChanged() { if (building) return; ApplyView(CurrentRow?.DataRow); ShowSortGlyphs(); }
        internal bool OnApplyingFilter() { var e = new CancelEventArgs(); ApplyingFilter?.Invoke(this, e); return !e.Cancel; }

        internal void StructureChanged()
        {
            if (building || rootTable == null) return;
            building = true;
            view.Columns.Clear();
            foreach (var c in RootTable.Columns.Where(c => c.Visible).OrderBy(c => c.Position))
            {
                DataGridViewColumn col;
                switch (c.ColumnType)
                {
                    case ColumnType.CheckBox: col = new DataGridViewCheckBoxColumn(); break;
                    case ColumnType.Image: col = new DataGridViewImageColumn { ImageLayout = DataGridViewImageCellLayout.Normal }; col.DefaultCellStyle.NullValue = null; break;
                    case ColumnType.Link: col = new DataGridViewLinkColumn(); break;
                    default: col = new DataGridViewTextBoxColumn { CellTemplate = new ListCell() }; break;
                }
                col.Name = c.Key;
                col.HeaderText = c.Caption ?? c.Key;
                col.Width = Math.Max(c.Width, 5);
                col.Tag = c;
                col.SortMode = DataGridViewColumnSortMode.Programmatic;
                col.ReadOnly = IsReadOnly(c);
                col.ToolTipText = c.HeaderToolTip;
                if (c.TextAlignment == TextAlignment.Far) col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                else if (c.TextAlignment == TextAlignment.Center) col.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                view.Columns.Add(col);
            }
            // Clearing its columns empties the DataGridView: the loaded rows are shown again.
            if (view.Columns.Count > 0 && view.RowCount != rows.Count) view.RowCount = rows.Count;
            ShowSortGlyphs();
            building = false;
            view.Invalidate();
        }

        /// <summary>A grid whose AllowEdit is left at Default edits its cells, as the real grid does; False keeps them read-only.</summary>
        private bool IsReadOnly(GridEXColumn c) => !c.ActAsSelector && (AllowEdit == InheritableBoolean.False || c.EditType == EditType.NoEdit || c.ColumnType == ColumnType.Image);

        internal void ColumnChanged(GridEXColumn column, bool visibility)
        {
            if (building) return;
            if (visibility) { StructureChanged(); ColumnVisibleChanged?.Invoke(this, new ColumnActionEventArgs(column)); }
            else if (column.Key != null && view.Columns[column.Key] is DataGridViewColumn col && col.Tag == column) { building = true; col.Width = Math.Max(column.Width, 5); col.HeaderText = column.Caption ?? column.Key; building = false; }
        }

        internal void AutoSizeColumn(GridEXColumn column)
        {
            if (view.Columns[column.Key] is DataGridViewColumn col) { view.AutoResizeColumn(col.Index); column.Width = col.Width; }
        }

        private void ShowSortGlyphs()
        {
            foreach (DataGridViewColumn col in view.Columns)
            {
                var key = RootTable.SortKeys.FirstOrDefault(k => k.Column == col.Tag);
                col.HeaderCell.SortGlyphDirection = key == null ? System.Windows.Forms.SortOrder.None
                    : key.SortOrder == SortOrder.Descending ? System.Windows.Forms.SortOrder.Descending : System.Windows.Forms.SortOrder.Ascending;
            }
        }

        private GridEXColumn ColumnAt(int index) => index >= 0 && index < view.Columns.Count ? view.Columns[index].Tag as GridEXColumn : null;

        private void OnHeaderClick(object sender, DataGridViewCellMouseEventArgs e)
        {
            var c = ColumnAt(e.ColumnIndex);
            if (c == null || e.Button != MouseButtons.Left) return;
            ColumnHeaderClick?.Invoke(this, new ColumnActionEventArgs(c));
            if (!c.AllowSort) return;
            var old = RootTable.SortKeys.FirstOrDefault(k => k.Column == c);
            var order = old != null && old.SortOrder == SortOrder.Ascending ? SortOrder.Descending : SortOrder.Ascending;
            building = true;
            RootTable.SortKeys.Clear();
            building = false;
            RootTable.SortKeys.Add(c, order);
            ShowSortGlyphs();
            SortKeysChanged?.Invoke(this, EventArgs.Empty);
        }

        private void OnCellValueNeeded(object sender, DataGridViewCellValueEventArgs e)
        {
            var c = ColumnAt(e.ColumnIndex);
            if (c == null || e.RowIndex >= rows.Count) return;
            var cell = rows[e.RowIndex].Cells[c];
            if (c.ActAsSelector) { e.Value = rows[e.RowIndex].IsChecked; return; }
            switch (c.ColumnType)
            {
                case ColumnType.CheckBox: e.Value = cell.Value is bool b ? b : (object)false; break;
                case ColumnType.Image:
                    var i = cell.ImageIndex;
                    e.Value = ImageList != null && i >= 0 && i < ImageList.Images.Count ? ImageList.Images[i] : (cell.Value as Image);
                    break;
                default: e.Value = cell.Text; break;
            }
        }

        private void OnCellBeginEdit(object sender, DataGridViewCellCancelEventArgs e)
        {
            var c = ColumnAt(e.ColumnIndex);
            if (c == null || e.RowIndex >= rows.Count) return;
            // A column made NoEdit after the view's columns were made (the import wizard's field names) is not edited.
            if (IsReadOnly(c)) { e.Cancel = true; return; }
            var args = new EditingCellEventArgs(c, rows[e.RowIndex].Cells[c].Value);
            EditingCell?.Invoke(this, args);
            e.Cancel = args.Cancel;
        }

        private void OnCellValuePushed(object sender, DataGridViewCellValueEventArgs e)
        {
            var c = ColumnAt(e.ColumnIndex);
            if (c == null || e.RowIndex >= rows.Count) return;
            var row = rows[e.RowIndex];
            if (c.ActAsSelector)
            {
                row.IsChecked = e.Value is bool isChecked && isChecked;
                RowCheckStateChanged?.Invoke(this, new RowCheckStateChangeEventArgs(row, CheckStateChangeType.CheckState, row.CheckState));
                return;
            }
            var cell = row.Cells[c];
            var old = cell.Value;
            var value = e.Value;
            var target = old?.GetType() ?? c.Type;
            if (value != null && target != null && target != value.GetType() && value is IConvertible)
                try { value = Convert.ChangeType(value, Nullable.GetUnderlyingType(target) ?? target); } catch (Exception) { }
            var args = new UpdatingCellEventArgs(c, old, value);
            UpdatingCell?.Invoke(this, args);
            if (args.Cancel) return;
            SetCellValue(cell, args.Value);
            CellValueChanged?.Invoke(this, new ColumnActionEventArgs(c));
            CellUpdated?.Invoke(this, new ColumnActionEventArgs(c));
            var record = new CancelEventArgs();
            UpdatingRecord?.Invoke(this, record);
            if (record.Cancel) { SetCellValue(cell, old); return; }
            RecordUpdated?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>Writes an edited value to the bound object's field (or keeps it in the cell for unbound columns).</summary>
        private static void SetCellValue(GridEXCell cell, object value)
        {
            var p = cell.Column.IsBound && cell.Row.DataRow != null ? TypeDescriptor.GetProperties(cell.Row.DataRow).Find(cell.Column.Field, true) : null;
            if (p == null || p.IsReadOnly) { cell.Value = value; return; }
            p.SetValue(cell.Row.DataRow, value ?? DBNull.Value);
            cell.ClearValue();
        }

        private void OnCellFormatting(object sender, DataGridViewCellFormattingEventArgs e)
        {
            var c = ColumnAt(e.ColumnIndex);
            if (c == null || e.RowIndex >= rows.Count) return;
            var row = rows[e.RowIndex];
            foreach (var style in new[] { RootTable.FormatConditions.Where(f => f.Enabled && (f.TargetColumn == null || f.TargetColumn == c) && Matches(f, row)).Select(f => f.FormatStyle), new[] { row.RowStyle, row.Cells[c].FormatStyle } }.SelectMany(s => s))
            {
                if (style == null || !style.IsSet) continue;
                if (!style.BackColor.IsEmpty) e.CellStyle.BackColor = style.BackColor;
                if (!style.ForeColor.IsEmpty) e.CellStyle.ForeColor = style.ForeColor;
                var font = style.Font ?? e.CellStyle.Font ?? Font;
                var fs = font.Style;
                if (style.FontBold != TriState.Empty) fs = style.FontBold == TriState.True ? fs | FontStyle.Bold : fs & ~FontStyle.Bold;
                if (style.FontItalic != TriState.Empty) fs = style.FontItalic == TriState.True ? fs | FontStyle.Italic : fs & ~FontStyle.Italic;
                if (style.FontUnderline != TriState.Empty) fs = style.FontUnderline == TriState.True ? fs | FontStyle.Underline : fs & ~FontStyle.Underline;
                if (style.FontStrikeout != TriState.Empty) fs = style.FontStrikeout == TriState.True ? fs | FontStyle.Strikeout : fs & ~FontStyle.Strikeout;
                if (fs != font.Style || style.Font != null) e.CellStyle.Font = new Font(font, fs);
            }
        }

        /// <summary>The inner view. Mono's view moves its current cell to the first row when its window is made; the grid keeps its own
        /// current row then, as the real grid does (a folder tree shown for the first time kept its folder).</summary>
        private sealed class InnerView : DataGridView
        {
            internal bool CreatingHandle, Pushing;
            internal Action HandleMade, ValuePushed;
            private readonly Timer clickEdit = new Timer { Interval = SystemInformation.DoubleClickTime };
            private Point clickedCell;

            internal InnerView() => clickEdit.Tick += (s, e) => { clickEdit.Stop(); if (!IsDisposed && CurrentCellAddress == clickedCell) BeginEdit(true); };

            /// <summary>Mono starts the edit of the current cell at once when it is clicked again; the real grid raises DoubleClick
            /// for a double-click there, so the edit starts once the double-click time has passed without a second click.</summary>
            protected override bool SetCurrentCellAddressCore(int columnIndex, int rowIndex, bool setAnchorCellAddress, bool validateCurrentCell, bool throughMouseClick)
            {
                var again = throughMouseClick && CurrentCellAddress == new Point(columnIndex, rowIndex);
                if (!base.SetCurrentCellAddressCore(columnIndex, rowIndex, setAnchorCellAddress, validateCurrentCell, throughMouseClick && !again)) return false;
                if (again) { clickedCell = CurrentCellAddress; clickEdit.Stop(); clickEdit.Start(); }
                return true;
            }

            protected override void OnDoubleClick(EventArgs e) { clickEdit.Stop(); base.OnDoubleClick(e); }
            /// <summary>A value pushed to the list while the view commits a cell (Enter, Tab or a click moving on): Mono's view
            /// goes on with the cell it moves to, so the rows stay until the value is in (a tab rebinding the grid then).</summary>
            protected override void OnCellValuePushed(DataGridViewCellValueEventArgs e) => HoldingRows(() => base.OnCellValuePushed(e));
            /// <summary>A value read while the view paints may rebind the grid (a document line fills its item number on its
            /// first read and raises a change, its tab rebinds): the rows stay until the paint is done, as while a value is pushed.</summary>
            protected override void OnPaint(PaintEventArgs e) => HoldingRows(() => base.OnPaint(e));
            private void HoldingRows(Action action)
            {
                Pushing = true;
                try { action(); }
                finally { Pushing = false; }
                ValuePushed?.Invoke();
            }
            protected override void OnHandleCreated(EventArgs e)
            {
                CreatingHandle = true;
                try { base.OnHandleCreated(e); }
                finally { CreatingHandle = false; }
                HandleMade?.Invoke();
            }
        }

        /// <summary>A cell of a column whose EditType is Combo or DropDownList edits in a combo box listing the column's EditValueList
        /// (else its ValueList), as the real grid's combo cells do; a picked item's text gives its value.</summary>
        private sealed class ListCell : DataGridViewTextBoxCell
        {
            private GridEXValueListItemCollection List => OwningColumn?.Tag is GridEXColumn c && (c.EditType == Janus.Windows.GridEX.EditType.Combo || c.EditType == Janus.Windows.GridEX.EditType.DropDownList)
                ? (c.EditValueList?.Count > 0 ? c.EditValueList : c.ValueList) : null;
            public override Type EditType => List != null ? typeof(DataGridViewComboBoxEditingControl) : base.EditType;

            public override void InitializeEditingControl(int rowIndex, object initialFormattedValue, DataGridViewCellStyle dataGridViewCellStyle)
            {
                if (!(DataGridView.EditingControl is ComboBox box)) { base.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle); return; }
                box.DropDownStyle = ((GridEXColumn)OwningColumn.Tag).EditType == Janus.Windows.GridEX.EditType.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown;
                box.Items.Clear();
                box.Items.AddRange(List.Select(i => (object)i.Text).ToArray());
                box.SelectedItem = initialFormattedValue;
                if (box.DropDownStyle == ComboBoxStyle.DropDown) box.Text = Convert.ToString(initialFormattedValue);
            }

            public override object ParseFormattedValue(object formattedValue, DataGridViewCellStyle cellStyle, TypeConverter formattedValueTypeConverter, TypeConverter valueTypeConverter) =>
                List?.FirstOrDefault(i => i.Text == Convert.ToString(formattedValue)) is GridEXValueListItem item ? item.Value
                    : base.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter);
        }

        private static bool Matches(GridEXFormatCondition f, GridEXRow row) =>
            f.Column == null || new GridEXFilterCondition(f.Column, f.ConditionOperator, f.Value1, f.Value2).Evaluate(row);

        // Rows, current row and selection.
        public int RowCount => rows.Count;
        public int RecordCount { get => rows.Count; set { } }

        /// <summary>Position of the current row (-1 when none); kept here and shown by the inner view when it can.</summary>
        public int Row
        {
            get => current;
            set
            {
                if (value < 0 || value >= rows.Count || value == current) return;
                var args = new CurrentCellChangingEventArgs(rows[value], CurrentColumn);
                if (!building) CurrentCellChanging?.Invoke(this, args);
                if (args.Cancel) return;
                current = value;
                SyncCurrent();
                SyncPosition();
            }
        }

        private object BoundCurrent() => dataSource != null && BindingContext?[dataSource, dataMember] is CurrencyManager cm
            && cm.Position >= 0 && cm.Position < cm.Count ? cm.List[cm.Position] : null;

        private void SyncCurrent()
        {
            var col = view.CurrentCell?.ColumnIndex ?? FirstVisibleColumn();
            if (current < 0 || current >= view.RowCount || col < 0 || view.CurrentCell?.RowIndex == current) return;
            syncing = true;
            try { view.CurrentCell = view.Rows[current].Cells[col]; }
            catch (InvalidOperationException) { }
            finally { syncing = false; }
        }

        /// <summary>Moves the binding context's position on the bound list to the current row's item, as the real grid's
        /// currency manager does (a data form that shares the context shows that item).</summary>
        private void SyncPosition()
        {
            if (dataSource == null || BindingContext == null || current < 0 || current >= rows.Count) return;
            if (BindingContext[dataSource, dataMember] is CurrencyManager cm)
            {
                int index = cm.List.IndexOf(rows[current].DataRow);
                // A list changed while it raised no events leaves the manager past its end, and Mono's manager then
                // throws on a move where .NET's does not: it re-reads the list first.
                if (cm.Position >= cm.Count) cm.Refresh();
                if (index >= 0 && cm.Position != index) cm.Position = index;
            }
        }

        private int FirstVisibleColumn() => view.Columns.Cast<DataGridViewColumn>().Where(c => c.Visible).Select(c => c.Index).DefaultIfEmpty(-1).First();

        public GridEXRow CurrentRow => Row >= 0 && Row < rows.Count ? rows[Row] : null;

        public GridEXColumn CurrentColumn
        {
            get => ColumnAt(view.CurrentCell?.ColumnIndex ?? -1);
            set { if (value != null && Row >= 0 && view.Columns[value.Key] is DataGridViewColumn c) view.CurrentCell = view.Rows[Row].Cells[c.Index]; }
        }

        public int FirstRow
        {
            get => Math.Max(view.FirstDisplayedScrollingRowIndex, 0);
            set { if (value >= 0 && value < rows.Count) view.FirstDisplayedScrollingRowIndex = value; }
        }

        public GridEXRow GetRow() => CurrentRow;
        public GridEXRow GetRow(int position) => position >= 0 && position < rows.Count ? rows[position] : null;
        public GridEXRow GetRow(object dataRow) => rows.FirstOrDefault(r => Equals(r.DataRow, dataRow) || (r.DataRow as System.Data.DataRowView)?.Row == dataRow && dataRow != null);
        public GridEXRow[] GetRows() => rows.ToArray();
        public GridEXRow[] GetDataRows() => rows.Where(r => r.RowType == RowType.Record).ToArray();
        internal int PositionOf(GridEXRow row) => rows.IndexOf(row);
        internal bool IsSelected(GridEXRow row) => SelectedItems.Any(i => i.GetRow() == row);
        internal event Action RowsLoaded;

        /// <summary>The selected rows, or the current row when the view has no selection.</summary>
        public GridEXSelectedItemCollection SelectedItems
        {
            get
            {
                var picked = view.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Index).Where(i => i < rows.Count).OrderBy(i => i).ToList();
                if (picked.Count == 0 && current >= 0) picked.Add(current);
                return new GridEXSelectedItemCollection(this, picked.Select(i => new GridEXSelectedItem(rows[i])));
            }
        }

        public int LastVisibleRow() => LastVisibleRow(false);
        public int LastVisibleRow(bool includePartial) => Math.Min(FirstRow + view.DisplayedRowCount(includePartial), rows.Count) - 1;
        public void MoveFirst() => Row = 0;
        public void MoveLast() => Row = rows.Count - 1;
        public void MoveNext() => Row = Row + 1;
        public void MovePrevious() => Row = Row - 1;
        public bool MoveTo(GridEXRow row) { var i = rows.IndexOf(row); if (i < 0) return false; Row = i; return true; }
        public bool MoveTo(object dataRow) => MoveTo(GetRow(dataRow));
        public void ExpandRecords() { }
        public void CollapseRecords() { }
        public void SelectAll() => view.SelectAll();

        /// <summary>Moves to the first row (from startRow on) whose column value meets the condition; false when none does.</summary>
        public bool Find(GridEXColumn column, ConditionOperator op, object value, int startRow, int direction)
        {
            var condition = new GridEXFilterCondition(column, op, value);
            for (int i = Math.Max(startRow, 0); i >= 0 && i < rows.Count; i += direction >= 0 ? 1 : -1)
                if (condition.Evaluate(rows[i])) { Row = i; return true; }
            return false;
        }

        public void MoveToRowIndex(int index) => Row = index;
        public GridEXLayout FindLayout(string key) => Layouts[key];
        public void LoadLayout(GridEXLayout layout) => CurrentLayout = layout;
        public void RemoveFilters() => RootTable.FilterCondition = null;
        public void UnCheckAllRecords() { foreach (var r in rows) r.IsChecked = false; view.Invalidate(); }

        /// <summary>Ends the edit of the current cell, writing it to the bound object.</summary>
        public bool UpdateData() => !view.IsCurrentCellInEditMode || view.EndEdit();

        /// <summary>Deletes the current row from the bound list.</summary>
        public bool Delete() => CurrentRow?.Delete() ?? false;

        /// <summary>Empties the grid's own rows (see AddItem).</summary>
        public void ClearItems() { items.Clear(); SetDataBinding(items, ""); }
        /// <summary>Adds a row of its own whose values follow the column order.</summary>
        public GridEXRow AddItem(params object[] values)
        {
            // The row keeps its own copy: a caller may fill the same array for its next row.
            var row = (object[])values.Clone();
            items.Add(row);
            if (DataSource != items) SetDataBinding(items, ""); else Refetch();
            return allRows.FirstOrDefault(r => r.DataRow == row);
        }

        public GridEXColumn ColumnFromPoint() { var p = PointToClient(Cursor.Position); return ColumnFromPoint(p.X, p.Y); }
        public GridEXColumn ColumnFromPoint(int x, int y) => ColumnAt(view.HitTest(x, y).ColumnIndex);
        public int RowPositionFromPoint() { var p = PointToClient(Cursor.Position); return RowPositionFromPoint(p.X, p.Y); }
        public int RowPositionFromPoint(int x, int y) { var i = view.HitTest(x, y).RowIndex; return i < rows.Count ? i : -1; }
        public Rectangle GetCellBounds(GridEXRow row, GridEXColumn column)
        {
            var i = rows.IndexOf(row);
            var col = column == null ? null : view.Columns[column.Key];
            return i < 0 || col == null ? Rectangle.Empty : view.GetCellDisplayRectangle(col.Index, i, false);
        }

        public Rectangle GetCellBounds(int row, int column) => GetCellBounds(GetRow(row), column >= 0 && column < RootTable.Columns.Count ? RootTable.Columns[column] : null);

        internal void SelectRow(int position, bool selected) { if (position >= 0 && position < view.RowCount) view.Rows[position].Selected = selected; }
        internal void ClearSelection() => view.ClearSelection();
        internal void FormatRow(GridEXRow row) { FormattingRow?.Invoke(this, new RowLoadEventArgs(row)); RowChanged(row); }

        public bool IsFieldChooserVisible => fieldChooser != null && fieldChooser.Visible;
        public void HideFieldChooser() => fieldChooser?.Close();

        public GridArea HitTest() { var p = view.PointToClient(Cursor.Position); return HitTest(p.X, p.Y); }
        public GridArea HitTest(int x, int y)
        {
            var info = view.HitTest(x, y);
            switch (info.Type)
            {
                case DataGridViewHitTestType.Cell: return GridArea.Cell;
                case DataGridViewHitTestType.ColumnHeader: return GridArea.ColumnHeader;
                case DataGridViewHitTestType.RowHeader: return GridArea.RowSelector;
                default: return GridArea.Nowhere;
            }
        }

        internal void RowChanged(GridEXRow row) { var i = rows.IndexOf(row); if (i >= 0 && i < view.RowCount) view.InvalidateRow(i); }

        internal bool DeleteRow(GridEXRow row)
        {
            var list = List;
            if (list == null || list.IsReadOnly || list.IsFixedSize) return false;
            if (row.DataRow is System.Data.DataRowView drv) drv.Delete(); else list.Remove(row.DataRow);
            if (boundList == null) Refetch();
            return true;
        }

        private void DeleteSelected()
        {
            if (AllowDelete != InheritableBoolean.True) return;
            var e = new CancelEventArgs();
            DeletingRecords?.Invoke(this, e);
            if (e.Cancel) return;
            foreach (var item in SelectedItems) item.GetRow().Delete();
            RecordsDeleted?.Invoke(this, EventArgs.Empty);
        }

        /// <summary>Shows a tool window in which the user ticks the columns to show.</summary>
        public void ShowFieldChooser() => ShowFieldChooser(FindForm());
        public void ShowFieldChooser(IWin32Window owner)
        {
            if (IsFieldChooserVisible) { fieldChooser.Activate(); return; }
            var form = new Form { Text = "Field Chooser", StartPosition = FormStartPosition.CenterParent, Size = new Size(240, 320), FormBorderStyle = FormBorderStyle.SizableToolWindow, ShowInTaskbar = false };
            var list = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true };
            var columns = RootTable.Columns.Where(c => c.ShowInFieldChooser).ToList();
            foreach (var c in columns) list.Items.Add(c, c.Visible);
            list.ItemCheck += (s, e) => columns[e.Index].Visible = e.NewValue == CheckState.Checked;
            form.Controls.Add(list);
            form.FormClosed += (s, e) => { fieldChooser = null; FieldChooserClosed?.Invoke(this, EventArgs.Empty); };
            fieldChooser = form;
            form.Show(owner);
        }

        public void SaveLayoutFile(Stream stream)
        {
            var w = new StreamWriter(stream);
            w.Write(GridEXLayout.Write(RootTable));
            w.Flush();
        }

        public void LoadLayoutFile(Stream stream)
        {
            var text = new StreamReader(stream).ReadToEnd();
            if (GridEXLayout.Read(text, RootTable)) LayoutLoad?.Invoke(this, EventArgs.Empty);
        }

        public void BeginInit() => initializing = true;
        public void EndInit()
        {
            initializing = false;
            var layout = Layouts.FirstOrDefault(l => l.IsCurrentLayout) ?? DesignTimeLayout;
            if (layout != null) CurrentLayout = layout;
        }

        protected override void OnContextMenuStripChanged(EventArgs e) { base.OnContextMenuStripChanged(e); view.ContextMenuStrip = ContextMenuStrip; }
        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); view.Focus(); }
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); SyncCurrent(); }
        protected override void OnFontChanged(EventArgs e) { base.OnFontChanged(e); view.Font = Font; }
        public override bool AllowDrop { get => base.AllowDrop; set { base.AllowDrop = value; view.AllowDrop = value; } }
    }

    /// <summary>A grid used as a column's or combo's list: ValueMember/DisplayMember name the value and its shown text.</summary>
    public class GridEXDropDown : GridEX
    {
        public string Key { get; set; }
        public string ValueMember { get; set; }
        public string DisplayMember { get; set; }
        public bool ReplaceValues { get; set; }
        public GridEXColumn ImageColumn { get; set; }
        public GridEXColumnCollection Columns => RootTable.Columns;

        internal object ValueOf(GridEXRow row) => Cell(row, ValueMember)?.Value ?? row.DataRow;
        internal string TextOf(GridEXRow row) =>
            Cell(row, DisplayMember)?.Text ?? Cell(row, ValueMember)?.Text ?? Columns.Where(c => c.Visible && c.ColumnType != ColumnType.Image && c.ColumnType != ColumnType.CheckBox).Select(c => row.Cells[c].Text).FirstOrDefault() ?? Convert.ToString(row.DataRow);

        /// <summary>The shown text of the row whose value is the given one; null when none is.</summary>
        internal string TextOf(object value)
        {
            if (string.IsNullOrEmpty(ValueMember)) return null;
            var row = GetRows().FirstOrDefault(r => GridEXRow.Compare(ValueOf(r), value) == 0);
            return row == null ? null : TextOf(row);
        }

        private GridEXCell Cell(GridEXRow row, string member)
        {
            if (string.IsNullOrEmpty(member)) return null;
            var c = Columns.FirstOrDefault(x => string.Equals(x.Key, member, StringComparison.OrdinalIgnoreCase) || string.Equals(x.DataMember, member, StringComparison.OrdinalIgnoreCase));
            return c != null ? row.Cells[c] : new GridEXCell(row, new GridEXColumn(member) { DataMember = member });
        }
    }

    /// <summary>Watermark picture settings (kept, not drawn).</summary>
    public class WatermarkImage
    {
        public Image Image { get; set; }
        public int Alpha { get; set; }
        public Size Size { get; set; }
        public WashMode WashMode { get; set; }
    }

    public class GridEXPrintDocument : PrintDocument
    {
        public GridEX GridEX { get; set; }
        public bool PrintCellBackground { get; set; }
        public bool FitColumns { get; set; }
        private int next;

        protected override void OnBeginPrint(PrintEventArgs e) { base.OnBeginPrint(e); next = 0; }

        /// <summary>Prints the grid's visible columns and rows as plain text lines.</summary>
        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            base.OnPrintPage(e);
            if (GridEX == null) return;
            var cols = GridEX.RootTable.Columns.Where(c => c.Visible).OrderBy(c => c.Position).ToList();
            var font = GridEX.Font;
            float y = e.MarginBounds.Top, h = font.GetHeight(e.Graphics) + 2;
            void Line(IEnumerable<string> cells)
            {
                float x = e.MarginBounds.Left;
                var i = 0;
                foreach (var t in cells)
                {
                    e.Graphics.DrawString(t, font, Brushes.Black, new RectangleF(x, y, cols[i].Width, h));
                    x += cols[i++].Width;
                }
                y += h;
            }
            Line(cols.Select(c => c.Caption ?? c.Key));
            var rows = GridEX.GetRows();
            while (next < rows.Length && y + h <= e.MarginBounds.Bottom)
            {
                var r = rows[next++];
                Line(cols.Select(c => r.Cells[c].Text));
            }
            e.HasMorePages = next < rows.Length;
        }
    }
}
