// Stand-in for DevExpress.XtraGrid (GridControl, column filter info, format conditions, localizer; DevExpress 13.2):
// the grid shows its main view's rows in a DataGridView.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Data;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Views.Base;

namespace DevExpress.XtraGrid
{
    public class GridControl : UserControl, ISupportInitialize
    {
        private object _dataSource;
        private BaseView _mainView;
        internal readonly DataGridView Table;

        public GridControl()
        {
            Table = new DataGridView
            {
                Dock = DockStyle.Fill, AllowUserToAddRows = false, AllowUserToDeleteRows = false, RowHeadersWidth = 24,
                SelectionMode = DataGridViewSelectionMode.FullRowSelect, AutoGenerateColumns = false, BackgroundColor = SystemColors.Window,
            };
            Controls.Add(Table);
            // The table covers the control: its input events are the grid control's.
            Table.Click += (s, e) => OnClick(e);
            Table.DoubleClick += (s, e) => OnDoubleClick(e);
            Table.MouseClick += (s, e) => OnMouseClick(e);
            Table.MouseDoubleClick += (s, e) => OnMouseDoubleClick(e);
            Table.MouseDown += (s, e) => OnMouseDown(e);
            Table.MouseUp += (s, e) => OnMouseUp(e);
            Table.MouseMove += (s, e) => OnMouseMove(e);
            Table.KeyDown += (s, e) => OnKeyDown(e);
            Table.KeyUp += (s, e) => OnKeyUp(e);
            Table.KeyPress += (s, e) => OnKeyPress(e);
        }

        public object DataSource
        {
            get => _dataSource;
            set
            {
                if (_dataSource is Data.Linq.LinqSourceBase old) old.Refreshed -= OnSourceRefreshed;
                if (_dataSource is IBindingList oldList) oldList.ListChanged -= OnListChanged;
                _dataSource = value;
                if (value is Data.Linq.LinqSourceBase src) src.Refreshed += OnSourceRefreshed;
                if (value is IBindingList list) list.ListChanged += OnListChanged;
                (MainView as ColumnView)?.LoadData();
            }
        }

        public BaseView MainView
        {
            get => _mainView;
            set
            {
                _mainView = value;
                if (value != null)
                {
                    if (!ViewCollection.Contains(value)) ViewCollection.Add(value);
                    if (value.GridControl != this) value.GridControl = this;
                    (value as ColumnView)?.LoadData();
                }
            }
        }

        public List<BaseView> ViewCollection { get; } = new List<BaseView>();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public bool ShowOnlyPredefinedDetails { get; set; }
        public Utils.Menu.IDXMenuManager MenuManager { get; set; }
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();

        public void BeginInit() { }
        public void EndInit() => (MainView as ColumnView)?.LoadData();

        // The rows the data source holds now.
        internal IList GetRows()
        {
            object ds = _dataSource;
            if (ds is IListSource ls) ds = ls.GetList();
            if (ds is System.Data.DataTable dt) ds = dt.DefaultView;
            if (ds is IList list) return list;
            if (ds is IEnumerable e && !(ds is string)) return new ArrayList(e.Cast<object>().ToList());
            return new ArrayList();
        }

        private void OnSourceRefreshed(object sender, EventArgs e) => (MainView as ColumnView)?.LoadData();

        private void OnListChanged(object sender, ListChangedEventArgs e)
        {
            if (e.ListChangedType != ListChangedType.ItemChanged) (MainView as ColumnView)?.LoadData();
            else (MainView as ColumnView)?.RefreshRowFromSource(e.NewIndex);
        }
    }

    public enum ColumnFilterMode { Value, DisplayText }
    public enum ColumnSortMode { Default, Value, DisplayText, Custom }
    public enum FormatConditionEnum { None, Equal, NotEqual, Between, NotBetween, Less, Greater, GreaterOrEqual, LessOrEqual, Expression }

    // A column filter kept as the criteria text the code builds.
    public class ColumnFilterInfo
    {
        public static readonly ColumnFilterInfo Empty = new ColumnFilterInfo();
        public ColumnFilterInfo() { FilterString = ""; }
        public ColumnFilterInfo(string filterString) { FilterString = filterString ?? ""; }
        public string FilterString { get; }
        public bool IsEmpty => string.IsNullOrEmpty(FilterString);
    }

    public class StyleFormatCondition
    {
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public bool ApplyToRow { get; set; }
        public Columns.GridColumn Column { get; set; }
        public FormatConditionEnum Condition { get; set; }
        public object Value1 { get; set; }
        public object Value2 { get; set; }
        public object Tag { get; set; }
        public bool Enabled { get; set; } = true;

        // Copies the source's settings into this condition (the suite's copy of a condition for editing).
        public void Assign(StyleFormatCondition source)
        {
            Appearance.Assign(source.Appearance); ApplyToRow = source.ApplyToRow; Column = source.Column;
            Condition = source.Condition; Value1 = source.Value1; Value2 = source.Value2; Enabled = source.Enabled;
        }

        // Whether the value meets the condition (compared as the suite does: numbers, dates or text).
        internal bool Fits(object value)
        {
            int C(object v) => Comparer.Default.Compare(Normalize(value), Normalize(v));
            try
            {
                switch (Condition)
                {
                    case FormatConditionEnum.Equal: return C(Value1) == 0;
                    case FormatConditionEnum.NotEqual: return C(Value1) != 0;
                    case FormatConditionEnum.Less: return C(Value1) < 0;
                    case FormatConditionEnum.Greater: return C(Value1) > 0;
                    case FormatConditionEnum.LessOrEqual: return C(Value1) <= 0;
                    case FormatConditionEnum.GreaterOrEqual: return C(Value1) >= 0;
                    case FormatConditionEnum.Between: return C(Value1) >= 0 && C(Value2) <= 0;
                    case FormatConditionEnum.NotBetween: return C(Value1) < 0 || C(Value2) > 0;
                    default: return false;
                }
            }
            catch (ArgumentException) { return false; }
        }

        private static object Normalize(object v)
        {
            if (v == null || v is DBNull) return null;
            if (v is IConvertible && !(v is string) && !(v is DateTime) && !(v is bool)) return Convert.ToDecimal(v);
            return v;
        }
    }

    public class StyleFormatConditionCollection : List<StyleFormatCondition> { }
}

namespace DevExpress.XtraGrid.Localization
{
    public enum GridStringId
    {
        CustomizationCaption, MenuColumnColumnCustomization, FindControlFindButton, MenuColumnSortAscending, MenuColumnSortDescending,
        MenuColumnGroup, MenuColumnUnGroup, MenuColumnRemoveColumn, MenuColumnBestFit, MenuColumnFilterEditor,
    }

    public class GridLocalizer
    {
        private static GridLocalizer _active = new GridLocalizer();
        public static GridLocalizer Active { get => _active; set => _active = value ?? new GridLocalizer(); }

        public virtual string GetLocalizedString(GridStringId id)
        {
            switch (id)
            {
                case GridStringId.CustomizationCaption: return "Customization";
                case GridStringId.MenuColumnColumnCustomization: return "Column Chooser";
                case GridStringId.MenuColumnSortAscending: return "Sort Ascending";
                case GridStringId.MenuColumnSortDescending: return "Sort Descending";
                case GridStringId.MenuColumnGroup: return "Group By This Column";
                case GridStringId.MenuColumnUnGroup: return "UnGroup";
                case GridStringId.MenuColumnRemoveColumn: return "Hide This Column";
                case GridStringId.MenuColumnBestFit: return "Best Fit";
                case GridStringId.MenuColumnFilterEditor: return "Filter Editor...";
                default: return id.ToString();
            }
        }
    }
}
