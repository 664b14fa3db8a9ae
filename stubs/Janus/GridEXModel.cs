// Stand-in for Janus.Windows.GridEX (Janus WinForms Controls Suite): tables, columns, rows, cells, styles,
// sort keys, filter conditions, value lists, drop-downs and layouts of the grid.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Xml.Linq;
using Janus.Data;
using Janus.Windows.Common.Layouts;

namespace Janus.Windows.GridEX
{
    public class GridEXFormatStyle
    {
        public GridEXFormatStyle() { }
        public Color BackColor { get; set; }
        public Color ForeColor { get; set; }
        public Font Font { get; set; }
        public TriState FontBold { get; set; }
        public TriState FontItalic { get; set; }
        public TriState FontStrikeout { get; set; }
        public TriState FontUnderline { get; set; }
        public string FontName { get; set; }
        public float FontSize { get; set; }
        public AlphaMode BackColorAlphaMode { get; set; }
        public TextAlignment TextAlignment { get; set; }

        internal bool IsSet => !BackColor.IsEmpty || !ForeColor.IsEmpty || Font != null || FontBold != TriState.Empty || FontItalic != TriState.Empty || FontUnderline != TriState.Empty || FontStrikeout != TriState.Empty;
    }

    public class GridEXValueListItem
    {
        public GridEXValueListItem(object value, string text) { Value = value; Text = text; }
        public object Value { get; set; }
        public string Text { get; set; }
    }

    public class GridEXValueListItemCollection : List<GridEXValueListItem>
    {
        public GridEXValueListItem Add(object value, string text) { var i = new GridEXValueListItem(value, text); Add(i); return i; }
        public bool Contains(object value) => TextOf(value) != null;
        /// <summary>The item of that value, null when there is none.</summary>
        public GridEXValueListItem this[object value] => this.FirstOrDefault(i => Equals(i.Value, value));
        public new void Sort() => base.Sort((a, b) => string.Compare(a.Text, b.Text, StringComparison.CurrentCultureIgnoreCase));
        public void PopulateValueList(IEnumerable list, string valueMember, string displayMember)
        {
            Clear();
            foreach (var o in list) Add(GridEXRow.Member(o, valueMember), Convert.ToString(GridEXRow.Member(o, displayMember)));
        }
        internal string TextOf(object value) => this.FirstOrDefault(i => Equals(i.Value, value) || (i.Value != null && value != null && i.Value.ToString() == value.ToString()))?.Text;
    }

    public class GridEXColumn : IJanusField
    {
        private bool visible = true;
        private int width = 100;

        public GridEXColumn() { }
        public GridEXColumn(string key) { Key = key; }
        public GridEXColumn(string key, ColumnType columnType) : this(key) { ColumnType = columnType; }
        public GridEXColumn(string key, ColumnType columnType, EditType editType) : this(key, columnType) { EditType = editType; }

        public string Key { get; set; }
        public string Caption { get; set; }
        public string DataMember { get; set; }
        public ColumnBoundMode BoundMode { get; set; }
        public ColumnType ColumnType { get; set; }
        public EditType EditType { get; set; } = EditType.TextBox;
        public FilterEditType FilterEditType { get; set; }
        public FormatMode FormatMode { get; set; }
        public string FormatString { get; set; }
        public TypeCode DataTypeCode { get; set; }
        public Type Type { get; set; }
        public object Tag { get; set; }
        public string HeaderToolTip { get; set; }
        public string ButtonToolTipText { get; set; }
        public TextAlignment TextAlignment { get; set; }
        public ColumnCompareTarget CompareTarget { get; set; }
        public IComparer SortComparer { get; set; }
        public SortIndicator SortIndicator { get; set; }
        public SortOrder SortOrder { get; set; }
        public bool Selectable { get; set; } = true;
        public bool ShowInFieldChooser { get; set; } = true;
        public bool ShowRowSelector { get; set; }
        public bool ActAsSelector { get; set; }
        public bool AllowGroup { get; set; } = true;
        public bool AllowSize { get; set; } = true;
        public bool AllowSort { get; set; } = true;
        public bool HasValueList { get; set; }
        public string NullText { get; set; } = "";
        public Image ButtonImage { get; set; }
        public bool LimitToList { get; set; }
        public bool MultipleValues { get; set; }
        public ColumnAutoSizeMode AutoSizeMode { get; set; }
        public GridEXDropDown DropDown { get; set; }
        public GridEXValueListItemCollection ValueList { get; } = new GridEXValueListItemCollection();
        public GridEXValueListItemCollection EditValueList { get; set; } = new GridEXValueListItemCollection();
        public GridEXFormatStyle CellStyle { get; set; } = new GridEXFormatStyle();
        public GridEXFormatStyle HeaderStyle { get; set; } = new GridEXFormatStyle();
        public GridEXTable Table { get; internal set; }
        public int Index => Table?.Columns.IndexOf(this) ?? -1;
        public int Position { get; set; } = -1;
        public GridEXGroup Group => Table?.Groups.FirstOrDefault(g => g.Column == this);
        public GridEXSortKey SortKey => Table?.SortKeys.FirstOrDefault(k => k.Column == this);
        public bool Visible { get => visible; set { if (visible == value) return; visible = value; Table?.Grid?.ColumnChanged(this, true); } }
        public int Width { get => width; set { width = value; Table?.Grid?.ColumnChanged(this, false); } }

        /// <summary>The field the column reads from the bound object: DataMember, else Key.</summary>
        internal string Field => string.IsNullOrEmpty(DataMember) ? Key : DataMember;
        internal bool IsBound => BoundMode != ColumnBoundMode.Unbound && BoundMode != ColumnBoundMode.UnboundFetch;

        public void AutoSize() => Table?.Grid?.AutoSizeColumn(this);
        public override string ToString() => Caption ?? Key;
    }

    public class GridEXColumnCollection : System.Collections.ObjectModel.Collection<GridEXColumn>
    {
        private readonly GridEXTable table;
        internal GridEXColumnCollection(GridEXTable table) { this.table = table; }

        public GridEXColumn this[string key] => Find(key);
        public bool Contains(string key) => Find(key) != null;
        public GridEXColumn Add() { var c = new GridEXColumn("Column" + Count); Add(c); return c; }
        public GridEXColumn Add(string key) { var c = new GridEXColumn(key) { DataMember = key }; Add(c); return c; }
        public GridEXColumn Add(string key, ColumnType type) { var c = new GridEXColumn(key, type) { DataMember = key }; Add(c); return c; }
        public GridEXColumn Add(string key, ColumnType type, EditType editType) { var c = new GridEXColumn(key, type, editType) { DataMember = key }; Add(c); return c; }
        public void AddRange(GridEXColumn[] columns) { foreach (var c in columns) Add(c); }
        public bool Remove(string key) => Find(key) is GridEXColumn c && Remove(c);
        public GridEXColumn GetColumnInPosition(int position) => this.OrderBy(c => c.Position).ElementAtOrDefault(position);
        private GridEXColumn Find(string key) => this.FirstOrDefault(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase));

        protected override void InsertItem(int index, GridEXColumn item) { base.InsertItem(index, item); item.Table = table; if (item.Position < 0) item.Position = index; table.Grid?.StructureChanged(); }
        protected override void RemoveItem(int index) { this[index].Table = null; base.RemoveItem(index); table.Grid?.StructureChanged(); }
        protected override void ClearItems() { base.ClearItems(); table.Grid?.StructureChanged(); }
    }

    public class GridEXSortKey
    {
        public GridEXSortKey() { }
        public GridEXSortKey(GridEXColumn column, SortOrder sortOrder) { Column = column; SortOrder = sortOrder; }
        /// <summary>A key on the column of that key of the table it is added to.</summary>
        public GridEXSortKey(string columnKey, SortOrder sortOrder) { ColumnKey = columnKey; SortOrder = sortOrder; }
        internal string ColumnKey { get; }
        public GridEXColumn Column { get; set; }
        public SortOrder SortOrder { get; set; } = SortOrder.Ascending;
    }

    public class GridEXSortKeyCollection : System.Collections.ObjectModel.Collection<GridEXSortKey>
    {
        private readonly GridEXTable table;
        internal GridEXSortKeyCollection(GridEXTable table) { this.table = table; }
        public GridEXSortKey Add(GridEXColumn column, SortOrder order) { var k = new GridEXSortKey(column, order); Add(k); return k; }
        public GridEXSortKey Add(GridEXColumn column) => Add(column, SortOrder.Ascending);
        /// <summary>The sort key on the column of that key; null when the table is not sorted by it.</summary>
        public GridEXSortKey this[string columnKey] => this.FirstOrDefault(k => string.Equals(k.Column?.Key ?? k.ColumnKey, columnKey, StringComparison.OrdinalIgnoreCase));
        public GridEXSortKey Add(string columnKey, SortOrder order) => Add(table.Columns[columnKey], order);
        public void AddRange(GridEXSortKey[] keys) { foreach (var k in keys) Add(k); }
        protected override void InsertItem(int index, GridEXSortKey item)
        {
            if (item.Column == null && item.ColumnKey != null) item.Column = table.Columns[item.ColumnKey];
            base.InsertItem(index, item);
            table.Grid?.SortChanged();
        }
        protected override void RemoveItem(int index) { base.RemoveItem(index); table.Grid?.SortChanged(); }
        protected override void SetItem(int index, GridEXSortKey item) { base.SetItem(index, item); table.Grid?.SortChanged(); }
        protected override void ClearItems() { base.ClearItems(); table.Grid?.SortChanged(); }
    }

    /// <summary>A grouping of the table by a column; the stand-in keeps groups (sorting by them) but shows no group rows.</summary>
    public class GridEXGroup
    {
        public GridEXGroup() { }
        public GridEXGroup(GridEXColumn column) { Column = column; }
        public GridEXGroup(GridEXColumn column, SortOrder sortOrder) { Column = column; SortOrder = sortOrder; }
        public GridEXColumn Column { get; set; }
        public SortOrder SortOrder { get; set; } = SortOrder.Ascending;
        public GroupInterval GroupInterval { get; set; }
        public GridEXCustomGroup CustomGroup { get; set; }
    }

    public class GridEXCustomGroup
    {
        public GridEXColumn[] CompositeColumns { get; set; } = new GridEXColumn[0];
        public CustomGroupType CustomGroupType { get; set; }
    }

    public class GridEXFormatCondition
    {
        public GridEXFormatCondition() { }
        public GridEXFormatCondition(GridEXColumn column, ConditionOperator op, object value1) { Column = column; ConditionOperator = op; Value1 = value1; }
        public string Key { get; set; }
        public GridEXColumn Column { get; set; }
        public GridEXColumn TargetColumn { get; set; }
        public ConditionOperator ConditionOperator { get; set; }
        public object Value1 { get; set; }
        public object Value2 { get; set; }
        public bool Enabled { get; set; } = true;
        public GridEXFormatStyle FormatStyle { get; } = new GridEXFormatStyle();
    }

    public class GridEXFilterConditionCollection : List<GridEXFilterCondition>, IJanusConditionCollection
    {
        IJanusCondition IJanusConditionCollection.this[int index] => this[index];
    }

    /// <summary>A condition on a column, with further conditions joined to it by And/Or (read left to right).</summary>
    public class GridEXFilterCondition : IJanusCondition
    {
        public GridEXFilterCondition() { }
        public GridEXFilterCondition(GridEXColumn column, ConditionOperator op, object value1) { Column = column; ConditionOperator = op; Value1 = value1; }
        public GridEXFilterCondition(GridEXColumn column, ConditionOperator op, object value1, object value2) : this(column, op, value1) { Value2 = value2; }

        public GridEXColumn Column { get; set; }
        public ConditionOperator ConditionOperator { get; set; }
        public object Value1 { get; set; }
        public object Value2 { get; set; }
        public GridEXColumn ValueColumn1 { get; set; }
        public GridEXColumn ValueColumn2 { get; set; }
        public bool Enabled { get; set; } = true;
        public bool Negation { get; set; }
        public LogicalOperator LogicalOperator { get; set; }
        public GridEXFilterConditionCollection Conditions { get; } = new GridEXFilterConditionCollection();

        IJanusField IJanusCondition.Field => Column;
        IJanusField IJanusCondition.ValueField1 => ValueColumn1;
        IJanusField IJanusCondition.ValueField2 => ValueColumn2;
        public bool IsComposite => Column == null && Conditions.Count > 0;
        Janus.Data.ConditionOperator IJanusCondition.ConditionOperator
        {
            get => (Janus.Data.ConditionOperator)(int)ConditionOperator;
            set => ConditionOperator = (ConditionOperator)(int)value;
        }
        IJanusConditionCollection IJanusCondition.Conditions => Conditions;

        public void AddCondition(LogicalOperator op, GridEXFilterCondition condition) { condition.LogicalOperator = op; Conditions.Add(condition); }
        public void AddCondition(GridEXFilterCondition condition) => Conditions.Add(condition);

        /// <summary>True when the row meets the condition (an empty or disabled condition passes).</summary>
        public bool Evaluate(GridEXRow row)
        {
            bool? result = null;
            if (Column != null && Enabled) result = Test(row.Cells[Column].Value) != Negation;
            foreach (var c in Conditions)
            {
                var v = c.Evaluate(row);
                result = result == null ? v : c.LogicalOperator == LogicalOperator.And ? result.Value && v : result.Value || v;
            }
            return result ?? true;
        }

        private bool Test(object value)
        {
            bool isNull = value == null || value == DBNull.Value;
            string s = isNull ? "" : Convert.ToString(value), v1 = Convert.ToString(Value1) ?? "";
            switch (ConditionOperator)
            {
                case ConditionOperator.IsNull: return isNull;
                case ConditionOperator.NotIsNull: return !isNull;
                case ConditionOperator.IsEmpty: return s.Length == 0;
                case ConditionOperator.NotIsEmpty: return s.Length > 0;
                case ConditionOperator.Contains: return s.IndexOf(v1, StringComparison.CurrentCultureIgnoreCase) >= 0;
                case ConditionOperator.NotContains: return s.IndexOf(v1, StringComparison.CurrentCultureIgnoreCase) < 0;
                case ConditionOperator.BeginsWith: return s.StartsWith(v1, StringComparison.CurrentCultureIgnoreCase);
                case ConditionOperator.EndsWith: return s.EndsWith(v1, StringComparison.CurrentCultureIgnoreCase);
                case ConditionOperator.In: return (Value1 as IEnumerable)?.Cast<object>().Any(o => GridEXRow.Compare(value, o) == 0) ?? false;
                case ConditionOperator.NotIn: return !((Value1 as IEnumerable)?.Cast<object>().Any(o => GridEXRow.Compare(value, o) == 0) ?? false);
            }
            int c1 = GridEXRow.Compare(value, Value1);
            switch (ConditionOperator)
            {
                case ConditionOperator.Equal: return c1 == 0;
                case ConditionOperator.NotEqual: return c1 != 0;
                case ConditionOperator.GreaterThan: return c1 > 0;
                case ConditionOperator.GreaterThanOrEqualTo: return c1 >= 0;
                case ConditionOperator.LessThan: return c1 < 0;
                case ConditionOperator.LessThanOrEqualTo: return c1 <= 0;
                case ConditionOperator.Between: return c1 >= 0 && GridEXRow.Compare(value, Value2) <= 0;
                case ConditionOperator.NotBetween: return c1 < 0 || GridEXRow.Compare(value, Value2) > 0;
            }
            return true;
        }
    }

    public class SelfReferencingSettings
    {
        public HierarchicalGroupMode HierarchicalGroupMode { get; set; }
        public ParentRootMode ParentRootMode { get; set; }
        public object ParentRootValue { get; set; }
        public GridEXColumn ExpandColumn { get; set; }
        public bool AutoSizeColumnOnExpand { get; set; }
        public string ChildListMember { get; set; }
    }

    public class GridEXTable
    {
        private GridEXFilterCondition filter;

        public GridEXTable()
        {
            Columns = new GridEXColumnCollection(this);
            SortKeys = new GridEXSortKeyCollection(this);
        }

        internal GridEX Grid { get; set; }
        public string Key { get; set; }
        public string Caption { get; set; }
        public string DataMember { get; set; }
        public int ImageIndex { get; set; } = -1;
        public bool AllowGroup { get; set; } = true;
        public HierarchicalMode HierarchicalMode { get; set; }
        public CellLayoutMode CellLayoutMode { get; set; }
        public SelfReferencingSettings SelfReferencingSettings { get; } = new SelfReferencingSettings();
        public GridEXColumnCollection Columns { get; }
        public GridEXSortKeyCollection SortKeys { get; }
        public List<GridEXGroup> Groups { get; } = new List<GridEXGroup>();
        public List<GridEXFormatCondition> FormatConditions { get; } = new List<GridEXFormatCondition>();
        public List<GridEXTable> ChildTables { get; } = new List<GridEXTable>();
        public GridEXFormatStyle RowFormatStyle { get; } = new GridEXFormatStyle();

        public GridEXFilterCondition FilterCondition { get => filter; set => ApplyFilter(value); }

        public void ApplyFilter(GridEXFilterCondition condition)
        {
            if (Grid != null && !Grid.OnApplyingFilter()) return;
            filter = condition;
            Grid?.FilterChanged();
        }

        public bool CanGroupBy(GridEXColumn column) => AllowGroup && column != null && column.AllowGroup;
        public override string ToString() => Caption ?? Key;
    }

    public class GridEXCell
    {
        private object value;
        private bool valueSet;

        internal GridEXCell(GridEXRow row, GridEXColumn column) { Row = row; Column = column; }
        public GridEXRow Row { get; }
        public GridEXColumn Column { get; }
        public int ImageIndex { get; set; } = -1;
        public string ImageKey { get; set; }
        public string ToolTipText { get; set; }
        public GridEXFormatStyle FormatStyle { get; set; } = new GridEXFormatStyle();

        /// <summary>The bound object's value of the column's field, or the value set in code.</summary>
        public object Value
        {
            get
            {
                if (valueSet) return value;
                if (Row.DataRow is object[] items) { var i = Column.Index; return i >= 0 && i < items.Length ? items[i] : null; }
                if (!Column.IsBound) return value;
                return GridEXRow.Member(Row.DataRow, Column.Field);
            }
            set
            {
                // A bound row's field takes the value, as the grid's own edits do; other cells keep it.
                var p = Column.IsBound && Row.DataRow != null && !(Row.DataRow is object[]) ? TypeDescriptor.GetProperties(Row.DataRow).Find(Column.Field, true) : null;
                if (p != null && !p.IsReadOnly) { p.SetValue(Row.DataRow, value ?? DBNull.Value); ClearValue(); return; }
                this.value = value; valueSet = true;
            }
        }

        internal void ClearValue() { valueSet = false; value = null; }

        public string Text
        {
            get
            {
                var v = Value;
                var listText = Column.ValueList.TextOf(v) ?? Column.DropDown?.TextOf(v);
                if (listText != null) return listText;
                if (v is IFormattable f && !string.IsNullOrEmpty(Column.FormatString)) return f.ToString(Column.FormatString, null);
                return v == null || v == DBNull.Value ? "" : v.ToString();
            }
            set => Value = value;
        }

        public override string ToString() => Text;
    }

    public class GridEXCellCollection : IEnumerable<GridEXCell>
    {
        private readonly GridEXRow row;
        private readonly Dictionary<GridEXColumn, GridEXCell> cells = new Dictionary<GridEXColumn, GridEXCell>();
        internal GridEXCellCollection(GridEXRow row) { this.row = row; }

        public int Count => row.Table.Columns.Count;
        public GridEXCell this[int index] => this[row.Table.Columns[index]];
        public GridEXCell this[string key] => this[row.Table.Columns[key] ?? throw new ArgumentException("No column with key " + key)];
        public GridEXCell this[GridEXColumn column]
        {
            get
            {
                if (!cells.TryGetValue(column, out var cell)) cells[column] = cell = new GridEXCell(row, column);
                return cell;
            }
        }

        public IEnumerator<GridEXCell> GetEnumerator() => row.Table.Columns.Select(c => this[c]).GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>A row of the grid over one object of the bound list (DataRow).</summary>
    public class GridEXRow
    {
        internal GridEXRow(GridEX grid, GridEXTable table, object dataRow)
        {
            Grid = grid; Table = table; DataRow = dataRow;
            Cells = new GridEXCellCollection(this);
        }

        internal GridEX Grid { get; }
        public GridEXTable Table { get; }
        public object DataRow { get; }
        public GridEXCellCollection Cells { get; }
        public RowType RowType { get; set; } = RowType.Record;
        public GridEXFormatStyle RowStyle { get; set; }
        public bool Expanded { get; set; }
        public int Position { get => Grid.PositionOf(this); set => Grid.Row = value; }
        public int RowIndex => Position;
        public bool Selected => Grid.IsSelected(this);
        public bool IsChecked { get; set; }
        public RowCheckState CheckState { get => IsChecked ? RowCheckState.Checked : RowCheckState.Unchecked; set => IsChecked = value == RowCheckState.Checked; }
        public int Children => GetChildRows().Length;
        public GridEXRow Parent => null;

        public void BeginEdit() => (DataRow as IEditableObject)?.BeginEdit();
        public void EndEdit() { (DataRow as IEditableObject)?.EndEdit(); Grid.RowChanged(this); }
        public void CancelEdit() => (DataRow as IEditableObject)?.CancelEdit();
        public bool Delete() => Grid.DeleteRow(this);
        public GridEXRow[] GetChildRows() => new GridEXRow[0];
        /// <summary>Raises FormattingRow for this row again and redraws it.</summary>
        public void Format() => Grid.FormatRow(this);

        internal static object Member(object row, string member)
        {
            if (row == null || string.IsNullOrEmpty(member)) return row;
            var p = TypeDescriptor.GetProperties(row).Find(member, true);
            return p?.GetValue(row);
        }

        internal static int Compare(object a, object b)
        {
            bool an = a == null || a == DBNull.Value, bn = b == null || b == DBNull.Value;
            if (an || bn) return an == bn ? 0 : an ? -1 : 1;
            if (a.GetType() != b.GetType() && a is IConvertible && b is IConvertible)
            {
                try { b = Convert.ChangeType(b, a.GetType()); } catch (Exception) { return string.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCultureIgnoreCase); }
            }
            if (a is string sa) return string.Compare(sa, (string)b, StringComparison.CurrentCultureIgnoreCase);
            if (a is IComparable ca) return ca.CompareTo(b);
            return string.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCulture);
        }
    }

    public class GridEXSelectedItem
    {
        private readonly GridEXRow row;
        internal GridEXSelectedItem(GridEXRow row) { this.row = row; RowType = row.RowType; }
        public GridEXRow GetRow() => row;
        public RowType RowType { get; set; }
        public int Position => row.Position;
        public int RowIndex => row.Position;
        public GridEXTable Table => row.Table;
    }

    /// <summary>The grid's selected rows; Add and Clear change the grid's selection.</summary>
    public class GridEXSelectedItemCollection : List<GridEXSelectedItem>
    {
        private readonly GridEX grid;
        internal GridEXSelectedItemCollection(GridEX grid, IEnumerable<GridEXSelectedItem> items) : base(items) { this.grid = grid; }
        public void Add(int position) { grid.SelectRow(position, true); if (grid.GetRow(position) is GridEXRow r) Add(new GridEXSelectedItem(r)); }
        public new void Clear() { grid.ClearSelection(); base.Clear(); }
    }

    public class GridEXDropDownCollection : List<GridEXDropDown>
    {
        public GridEXDropDown this[string key] => Find(d => d.Key == key);
        public bool Contains(string key) => Exists(d => d.Key == key);
        public GridEXDropDown Add() => Add("DropDown" + Count);
        public GridEXDropDown Add(string key) { var d = new GridEXDropDown { Key = key }; Add(d); return d; }
    }

    /// <summary>A saved arrangement of the root table's columns, drop-downs and sort (Janus's layout data or the stand-in's own XML; other layout text is kept and ignored).</summary>
    public partial class GridEXLayout
    {
        public string Key { get; set; }
        public string Description { get; set; }
        public object Tag { get; set; }
        public string LayoutString { get; set; }
        public bool IsCurrentLayout { get; set; }
        public object DataSource { get; set; }
        public bool ForceApplySort { get; set; }
        public GridEXLayoutCollection ChildLayouts { get; } = new GridEXLayoutCollection(null);
        public JanusLayoutReferenceCollection LayoutReferences { get; } = new JanusLayoutReferenceCollection();
        internal GridEX Grid { get; set; }

        public static GridEXLayout FromXMLString(string xml) => new GridEXLayout { LayoutString = xml, Key = (string)Parse(xml)?.Attribute("Key") };
        public string GetXmlString() => LayoutString;
        public void Apply() { if (Grid != null) Grid.CurrentLayout = this; }
        public void Save() { if (Grid != null) LayoutString = Write(Grid.RootTable); }
        public void Update() => Save();
        /// <summary>Writes the layout with its key to writer, as FromXMLString reads it back.</summary>
        public void Save(System.Xml.XmlWriter writer)
        {
            Save();
            var e = Parse(LayoutString) ?? new XElement("GridEXLayout");
            e.SetAttributeValue("Key", Key);
            e.WriteTo(writer);
        }

        private static XElement Parse(string xml)
        {
            try { return XElement.Parse(xml ?? ""); } catch (System.Xml.XmlException) { return null; }
        }

        internal static string Write(GridEXTable table) =>
            new XElement("GridEXLayout",
                table.Columns.Select(c => new XElement("Column", new XAttribute("Key", c.Key ?? ""), new XAttribute("Caption", c.Caption ?? ""),
                    new XAttribute("DataMember", c.DataMember ?? ""), new XAttribute("Visible", c.Visible), new XAttribute("Width", c.Width), new XAttribute("Position", c.Position))),
                table.SortKeys.Where(k => k.Column != null).Select(k => new XElement("SortKey", new XAttribute("Column", k.Column.Key), new XAttribute("Order", k.SortOrder)))).ToString();

        /// <summary>Applies a layout written by Write, or one in Janus's own form (GridEXLayoutData); returns false for any other text.</summary>
        internal static bool Read(string xml, GridEXTable table)
        {
            XElement root;
            try { root = XElement.Parse(xml ?? ""); } catch (Exception) { return false; }
            if (root.Name == "GridEXLayoutData") return ReadLayoutData(root, table);
            if (root.Name != "GridEXLayout") return false;
            table.Columns.Clear();
            foreach (var e in root.Elements("Column"))
                table.Columns.Add(new GridEXColumn((string)e.Attribute("Key"))
                {
                    Caption = (string)e.Attribute("Caption"), DataMember = (string)e.Attribute("DataMember"),
                    Visible = (bool)e.Attribute("Visible"), Width = (int)e.Attribute("Width"), Position = (int)e.Attribute("Position")
                });
            foreach (var e in root.Elements("DropDown"))
                if (table.Grid != null && !table.Grid.DropDowns.Contains((string)e.Attribute("Key"))) table.Grid.DropDowns.Add((string)e.Attribute("Key"));
            table.SortKeys.Clear();
            foreach (var e in root.Elements("SortKey"))
                if (table.Columns[(string)e.Attribute("Column")] is GridEXColumn c)
                    table.SortKeys.Add(c, (SortOrder)Enum.Parse(typeof(SortOrder), (string)e.Attribute("Order")));
            return true;
        }
    }

    public partial class GridEXLayout
    {
        /// <summary>Janus's layout data: the grid's drop-downs (by key), the root table's key and caption and its columns (Column0, Column1 ... with Key, Caption,
        /// DataMember, BoundMode, Position, Visible, Width, ColumnType, EditType, ActAsSelector). With no root table, the grid keeps the table it has.</summary>
        private static bool ReadLayoutData(XElement root, GridEXTable table)
        {
            foreach (var d in root.Element("DropDowns")?.Elements() ?? Enumerable.Empty<XElement>())
            {
                var key = (string)d.Element("Key") ?? (string)d.Attribute("ID");
                if (table.Grid != null && !table.Grid.DropDowns.Contains(key)) table.Grid.DropDowns.Add(key);
            }
            var rt = root.Element("RootTable");
            if (rt == null) return false;
            if (rt.Element("Key") != null) table.Key = (string)rt.Element("Key");
            if (rt.Element("Caption") != null) table.Caption = (string)rt.Element("Caption");
            if (rt.Element("DataMember") != null) table.DataMember = (string)rt.Element("DataMember");
            var columns = rt.Element("Columns")?.Elements().ToList();
            if (columns == null) return false;
            table.Columns.Clear();
            foreach (var e in columns)
            {
                var c = new GridEXColumn((string)e.Element("Key") ?? (string)e.Attribute("ID"))
                {
                    Caption = (string)e.Element("Caption"), DataMember = (string)e.Element("DataMember"),
                    Position = (int?)e.Element("Position") ?? table.Columns.Count, Visible = e.Element("Visible") == null || bool.Parse((string)e.Element("Visible"))
                };
                if (e.Element("Width") != null) c.Width = (int)e.Element("Width");
                if (e.Element("ColumnType") != null) c.ColumnType = (ColumnType)Enum.Parse(typeof(ColumnType), (string)e.Element("ColumnType"));
                if (e.Element("EditType") != null) c.EditType = (EditType)Enum.Parse(typeof(EditType), (string)e.Element("EditType"));
                if (e.Element("BoundMode") != null) c.BoundMode = (ColumnBoundMode)Enum.Parse(typeof(ColumnBoundMode), (string)e.Element("BoundMode"));
                if (e.Element("ActAsSelector") != null) c.ActAsSelector = bool.Parse((string)e.Element("ActAsSelector"));
                table.Columns.Add(c);
            }
            return true;
        }
    }

    public class GridEXLayoutCollection : System.Collections.ObjectModel.Collection<GridEXLayout>
    {
        private readonly GridEX grid;
        internal GridEXLayoutCollection(GridEX grid) { this.grid = grid; }
        public GridEXLayout this[string key] => this.FirstOrDefault(l => l.Key == key);
        public void AddRange(GridEXLayout[] layouts) { foreach (var l in layouts) Add(l); }
        protected override void InsertItem(int index, GridEXLayout item) { base.InsertItem(index, item); item.Grid = grid; }
    }
}
