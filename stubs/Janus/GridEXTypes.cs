// Stand-in for Janus.Windows.GridEX (Janus WinForms Controls Suite): the grid's enums and event arguments.
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace Janus.Windows.GridEX
{
    public enum AlphaMode { Opaque, UseAlpha, Transparent, Low, Solid, System, Unstructured }
    public enum BorderStyle { None, Flat, RaisedLight3D, Sunken3D }
    public enum BoundMode { Bound, Unbound }
    public enum ButtonAppearance { Regular, Flat, PopUp }
    public enum CellLayoutMode { Default, UseColumnSets }
    public enum CellToolTip { NoToolTip, Cell, DisplayInColumn, Image, InputText, Preserve, Record, RowIndicator, ShowAlways, TextAndValue, UseHeaderCaption, TruncatedText }
    public enum CheckStateChangeType { CheckState, Programmatic }
    public enum ColumnAutoSizeMode { Default, DataWidth, AllCellsAndHeader }
    public enum ColumnBoundMode { Bound, Unbound, DataBound, UnboundFetch }
    public enum ColumnCompareTarget { Value, Text }
    public enum ColumnType { Text, CheckBox, Image, ImageAndText, Link }
    public enum ComboStyle { Combo, DropDown, DropDownList }
    public enum ConditionOperator
    {
        Equal, NotEqual, GreaterThan, GreaterThanOrEqualTo, LessThan, LessThanOrEqualTo, Contains, NotContains,
        BeginsWith, EndsWith, Between, NotBetween, IsEmpty, NotIsEmpty, IsNull, NotIsNull, In, NotIn
    }
    public enum CustomGroupType { CompositeColumns, FilterConditions }
    public enum EditMode { EditOn, EditOff }
    public enum EditType { NoEdit, TextBox, Combo, DropDownList, CheckedComboBox, Custom, CheckBox, CalendarCombo, MultiColumnCombo, MultiColumnDropDown, Spin }
    public enum FilterEditType { Default, NoEdit, TextBox, Combo, ComboBox, DropDownList, AutoComplete, CustomDropDown, List, None, NotAvailable, Optimized, Option }
    public enum FocusStyle { None, Dotted, Solid, Line, ItemFocus }
    public enum FormatMode { Automatic, UseIFormattable, UseIControlFormatString, UseIfSpecified }
    public enum GridArea
    {
        Nowhere, Cell, Column, ColumnHeader, Data, GroupByBox, GroupByBoxInfoText, Header, LinkArea, PreviewRow, RecordField,
        RecordHeader, RecordRow, Row, RowHeader, RowIndicator, RowSelector
    }
    public enum GridLines { None, Both, Horizontal, Vertical, Default }
    public enum GridLineStyle { Solid, Dotted, Dashed }
    public enum GroupInterval { Default, Value, Text, Date, Month, Year, Alphabetical }
    public enum GroupMode { Default, Collapsed, Expanded }
    public enum HideSelection { Highlight, HighlightInactive, HideInactive, HighlightActive, ShowInactiveHighlighted, UnfocusedState, WithoutFocus }
    public enum HierarchicalGroupMode { ParentOnly, AllRows }
    public enum HierarchicalMode { UseChildTables, SelfReferencing }
    /// <summary>True/False share the values of Visual Basic's True/False, so a plain Boolean assignment keeps its meaning.</summary>
    public enum InheritableBoolean { Default = 1, True = -1, False = 0 }
    public enum LogicalOperator { And, Or }
    public enum NumericEditFormatMask { Default, General, Numeric, Currency, Percent, GeneralNumber }
    public enum NumericEditNullBehavior { AllowDBNull, Zero, NoKey }
    public enum ParentRootMode { Value, Row }
    public enum RowCheckState { Unchecked, Checked, Indeterminate }
    public enum RowType { Record, GroupHeader, GroupFooter, NewRecord, FilterRow, TotalRow }
    public enum SelectionMode { SingleSelection, MultipleSelection, MultipleSelectionByMouseOrKeyboard }
    public enum SortIndicator { None, Ascending, Descending }
    public enum SortOrder { None, Ascending, Descending }
    public enum TabKeyBehavior { ColumnNavigation, ControlNavigation }
    public enum TextAlignment { Empty, Near, Center, Far }
    public enum TotalRowPosition { BottomFixed, BottomCell, BottomScrollable }
    public enum TriState { Empty, True, False }
    public enum UpdateMode { RowUpdate, CellUpdate }
    public enum View { TableView, CardView, BindingContext, CurrentItemDataSet, DataSource, GridEX, OnCompleteLoad, SetDataProvider }
    public enum VisualStyle { Standard, Office2003, Office2007, Office2010, OfficeXP, VS2005 }
    public enum WashMode { Off, UseWashColor, UseAlpha, Always, Light, LightenDark, Auto }

    public class ColumnActionEventArgs : EventArgs
    {
        public ColumnActionEventArgs(GridEXColumn column) { Column = column; }
        public GridEXColumn Column { get; }
    }

    public class CurrentCellChangingEventArgs : CancelEventArgs
    {
        public CurrentCellChangingEventArgs(GridEXRow row, GridEXColumn column) { Row = row; Column = column; }
        public GridEXRow Row { get; }
        public GridEXColumn Column { get; }
    }

    public class EditingCellEventArgs : CancelEventArgs
    {
        public EditingCellEventArgs(GridEXColumn column, object value) { Column = column; Value = value; }
        public GridEXColumn Column { get; }
        public object Value { get; set; }
    }

    public class UpdatingCellEventArgs : CancelEventArgs
    {
        public UpdatingCellEventArgs(GridEXColumn column, object initialValue, object value) { Column = column; InitialValue = initialValue; Value = value; }
        public GridEXColumn Column { get; }
        public object InitialValue { get; }
        public object Value { get; set; }
    }

    public class InitCustomEditEventArgs : EventArgs
    {
        public InitCustomEditEventArgs(GridEXColumn column, object value) { Column = column; Value = value; }
        public GridEXColumn Column { get; }
        public object Value { get; set; }
        public Control EditControl { get; set; }
    }

    public class EndCustomEditEventArgs : EventArgs
    {
        public EndCustomEditEventArgs(GridEXColumn column, Control editControl) { Column = column; EditControl = editControl; }
        public GridEXColumn Column { get; }
        public Control EditControl { get; }
        public object Value { get; set; }
        public bool DataChanged { get; set; } = true;
    }

    public class RowActionEventArgs : EventArgs
    {
        public RowActionEventArgs(GridEXRow row) { Row = row; }
        public GridEXRow Row { get; }
    }

    public class RowLoadEventArgs : EventArgs
    {
        public RowLoadEventArgs(GridEXRow row) { Row = row; }
        public GridEXRow Row { get; }
    }

    public class RowCheckStateChangeEventArgs : EventArgs
    {
        public RowCheckStateChangeEventArgs(GridEXRow row, CheckStateChangeType changeType, RowCheckState checkState) { Row = row; ChangeType = changeType; CheckState = checkState; }
        public GridEXRow Row { get; }
        public CheckStateChangeType ChangeType { get; }
        public RowCheckState CheckState { get; set; }
    }

    public delegate void ColumnActionEventHandler(object sender, ColumnActionEventArgs e);
    public delegate void RowLoadEventHandler(object sender, RowLoadEventArgs e);
    public delegate void RowActionEventHandler(object sender, RowActionEventArgs e);
    public delegate void UpdatingCellEventHandler(object sender, UpdatingCellEventArgs e);
    public delegate void EditingCellEventHandler(object sender, EditingCellEventArgs e);
    public delegate void CurrentCellChangingEventHandler(object sender, CurrentCellChangingEventArgs e);
    public delegate void InitCustomEditEventHandler(object sender, InitCustomEditEventArgs e);
    public delegate void EndCustomEditEventHandler(object sender, EndCustomEditEventArgs e);
    public delegate void RowCheckStateChangeEventHandler(object sender, RowCheckStateChangeEventArgs e);
}
