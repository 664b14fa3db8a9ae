// Stand-in for DevExpress.XtraEditors (SimpleButton, PanelControl, XtraUserControl, FilterControl), its Controls,
// Repository, Filtering and DXErrorProvider namespaces (DevExpress 13.2): each control is the nearest Windows
// Forms control; repository items store their settings (a look-up item also maps values to display text).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Data;
using DevExpress.Data.Filtering;
using DevExpress.Data.Filtering.Helpers;
using DevExpress.Utils;
using DevExpress.Utils.Menu;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Filtering;

namespace DevExpress.XtraEditors
{
    public class SimpleButton : Button { }

    public class PanelControl : Panel, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class XtraUserControl : UserControl
    {
        public AppearanceObject Appearance { get; } = new AppearanceObject();
    }

    public class TextBoxMaskBox : TextBox { }

    // Asked of a filter editor for the clause a new condition on a field starts with.
    public class GetDefaultOperationEventArgs : EventArgs
    {
        public GetDefaultOperationEventArgs(OperandProperty operandProperty, ClauseType clauseType) { OperandProperty = operandProperty; ClauseType = clauseType; }
        public OperandProperty OperandProperty { get; }
        public ClauseType ClauseType { get; set; }
    }

    public class FilterChangedEventArgs : EventArgs
    {
        public FilterChangedEventArgs(FilterChangedAction action) { Action = action; }
        public FilterChangedAction Action { get; }
    }
    public enum FilterChangedAction { RebuildWholeTree, AddNode, RemoveNode, FieldNameChange, OperationChange, ValueChanged }
    public delegate void FilterChangedEventHandler(object sender, FilterChangedEventArgs e);

    // Holds a filter (criteria object) for its source grid and shows it as text; ApplyFilter hands it to the grid's view.
    // There is no tree editor: the user edits the condition as its text, one "Contains([Field], value)",
    // "[Field] = value" or "[Field] <> value" clause (value 'text', a number or ? for none), as the real editor's nodes read.
    public class FilterControl : Control
    {
        private static readonly System.Text.RegularExpressions.Regex Clause = new System.Text.RegularExpressions.Regex(
            @"^\s*(?:(?<fn>Contains)\(\s*\[(?<f>[^\]]+)\]\s*,\s*(?<v>'(?:[^']|'')*'|\?|[-0-9.]+)\s*\)|\[(?<f>[^\]]+)\]\s*(?<op><>|=)\s*(?<v>'(?:[^']|'')*'|\?|[-0-9.]+))\s*$");
        private readonly TextBox _text = new TextBox { Dock = DockStyle.Fill, Multiline = true };
        private CriteriaOperator _criteria;
        private bool _showing;

        public FilterControl()
        {
            Controls.Add(_text);
            // Emptied text removes the condition, as deleting the editor's last node does; text in no known form keeps the last one.
            _text.TextChanged += (s, e) =>
            {
                if (_showing) return;
                if (string.IsNullOrWhiteSpace(_text.Text)) SetCriteria(null, FilterChangedAction.RemoveNode);
                else if (Parse(_text.Text) is CriteriaOperator c) SetCriteria(c, FilterChangedAction.ValueChanged);
            };
        }

        private static CriteriaOperator Parse(string text)
        {
            var m = Clause.Match(text ?? "");
            if (!m.Success) return null;
            var v = m.Groups["v"].Value;
            var value = v == "?" ? new OperandValue() : v.StartsWith("'") ? new OperandValue(v.Substring(1, v.Length - 2).Replace("''", "'"))
                : new OperandValue(decimal.Parse(v, System.Globalization.CultureInfo.InvariantCulture));
            var field = new OperandProperty(m.Groups["f"].Value);
            if (m.Groups["fn"].Success)
                return new FunctionOperator((FunctionOperatorType)Enum.Parse(typeof(FunctionOperatorType), m.Groups["fn"].Value), field, value);
            return new BinaryOperator(field, value, m.Groups["op"].Value == "=" ? BinaryOperatorType.Equal : BinaryOperatorType.NotEqual);
        }

        private void SetCriteria(CriteriaOperator value, FilterChangedAction action)
        {
            _criteria = value;
            FilterChanged?.Invoke(this, new FilterChangedEventArgs(action));
            FilterStringChanged?.Invoke(this, EventArgs.Empty);
        }

        public object SourceControl { get; set; }
        public FilterColumnCollection FilterColumns { get; private set; } = new FilterColumnCollection();
        public FilterColumn DefaultColumn { get; private set; }
        public IDXMenuManager MenuManager { get; private set; }
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
        public bool ShowOperandTypeIcon { get; set; }
        public bool UseMenuForOperandsAndOperators { get; set; }

        public CriteriaOperator FilterCriteria
        {
            get => _criteria;
            set
            {
                _showing = true;
                try { _text.Text = value?.ToString() ?? ""; }
                finally { _showing = false; }
                SetCriteria(value, FilterChangedAction.RebuildWholeTree);
            }
        }

        public string FilterString => _criteria?.ToString() ?? "";

        public event FilterChangedEventHandler FilterChanged;
        public event EventHandler FilterStringChanged;
        public event Filtering.PopupMenuShowingEventHandler PopupMenuShowing;

        public void SetFilterColumnsCollection(FilterColumnCollection columns, IDXMenuManager manager) { FilterColumns = columns ?? new FilterColumnCollection(); MenuManager = manager; }
        public void SetFilterColumnsCollection(FilterColumnCollection columns) => SetFilterColumnsCollection(columns, null);
        public void SetDefaultColumn(FilterColumn column) => DefaultColumn = column;

        public void ApplyFilter()
        {
            if (SourceControl is XtraGrid.GridControl g && g.MainView is XtraGrid.Views.Base.ColumnView v) v.ActiveFilterCriteria = _criteria;
        }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public enum BorderStyles { Default, Simple, Flat, HotFlat, UltraFlat, Style3D, Office2003, NoBorder }
    public enum ButtonPredefines { Glyph, Close, Right, Left, Up, Down, Ellipsis, Combo, DropDown, Plus, Minus, Delete, OK }
    public enum BestFitMode { None, BestFit, BestFitResizePopup }

    public class EditorButton
    {
        public EditorButton() { }
        public EditorButton(ButtonPredefines kind) { Kind = kind; }
        public ButtonPredefines Kind { get; set; } = ButtonPredefines.Ellipsis;
    }

    public class EditorButtonCollection : List<EditorButton> { }

    public class LookUpColumnInfo
    {
        public LookUpColumnInfo() { }
        public string FieldName { get; set; }
        public string Caption { get; set; }
        public bool Visible { get; set; } = true;
        public ColumnSortOrder SortOrder { get; set; }
    }

    public class LookUpColumnInfoCollection : List<LookUpColumnInfo> { }
}

namespace DevExpress.XtraEditors.Repository
{
    public class RepositoryItem : Component, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public string Name { get; set; }
        public bool AutoHeight { get; set; } = true;
        public string NullText { get; set; }
    }

    public class RepositoryItemButtonEdit : RepositoryItem
    {
        public EditorButtonCollection Buttons { get; } = new EditorButtonCollection();
    }

    public class RepositoryItemFontEdit : RepositoryItemButtonEdit { }
    public class RepositoryItemRichTextEdit : RepositoryItem { public bool ShowCaretInReadOnly { get; set; } = true; }

    // A look-up editor for grid cells: maps a cell value (ValueMember) to its text (DisplayMember) in DataSource.
    public class RepositoryItemLookUpEdit : RepositoryItemButtonEdit
    {
        public object DataSource { get; set; }
        public string DisplayMember { get; set; } = "";
        public string ValueMember { get; set; } = "";
        public LookUpColumnInfoCollection Columns { get; } = new LookUpColumnInfoCollection();
        public string NullValuePrompt { get; set; }
        public DefaultBoolean AllowNullInput { get; set; }
        public BestFitMode BestFitMode { get; set; }

        public string GetDisplayText(object value)
        {
            if (value == null || value is DBNull) return NullText ?? "";
            object ds = DataSource is IListSource ls ? ls.GetList() : DataSource;
            if (ds is System.Data.DataTable t) ds = t.DefaultView;
            if (!(ds is IList list)) return Convert.ToString(value);
            var props = ListBindingHelper.GetListItemProperties(list);
            PropertyDescriptor vp = props.Find(ValueMember ?? "", true), dp = props.Find(DisplayMember ?? "", true);
            if (vp == null || dp == null) return Convert.ToString(value);
            foreach (var row in list)
                if (Equals(vp.GetValue(row), value) || Convert.ToString(vp.GetValue(row)) == Convert.ToString(value)) return Convert.ToString(dp.GetValue(row));
            return Convert.ToString(value);
        }
    }

    public class RepositoryItemCollection : List<RepositoryItem> { }
}

namespace DevExpress.XtraEditors.Filtering
{
    public class FilterColumn
    {
        public FilterColumn(string caption, string fieldName, Type columnType) { ColumnCaption = caption; FieldName = fieldName; ColumnType = columnType; }
        public string ColumnCaption { get; }
        public string FieldName { get; }
        public Type ColumnType { get; }
        public override string ToString() => ColumnCaption;
    }

    public class FilterColumnCollection : List<FilterColumn> { }

    // A node of the filter tree; its focused property is the filter column it stands on.
    public class ClauseNode
    {
        public FilterColumn Property { get; set; }
        public object GetFocusedFilterProperty(int elementIndex) => Property;
    }

    public class PopupMenuShowingEventArgs : EventArgs
    {
        public PopupMenuShowingEventArgs(DXPopupMenu menu, ClauseNode currentNode) { Menu = menu; CurrentNode = currentNode; }
        public DXPopupMenu Menu { get; }
        public ClauseNode CurrentNode { get; }
        public bool Cancel { get; set; }
    }
    public delegate void PopupMenuShowingEventHandler(object sender, PopupMenuShowingEventArgs e);
}

namespace DevExpress.XtraEditors.DXErrorProvider
{
    public class DXErrorProvider : ErrorProvider
    {
        public DXErrorProvider() { }
        public DXErrorProvider(IContainer container) : base(container) { }
    }
}
