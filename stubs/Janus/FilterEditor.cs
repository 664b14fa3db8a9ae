// Stand-in for Janus.Windows.FilterEditor (Janus WinForms Controls Suite): a one-line filter editor
// (field, operator, value) that builds a GridEXFilterCondition and applies it to its source grid.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Janus.Data;
using ConditionOperator = Janus.Data.ConditionOperator;
using Janus.Windows.Common;
using Janus.Windows.GridEX;
using Janus.Windows.UI.Dock;

namespace Janus.Windows.FilterEditor
{
    public enum TriState { Empty, True, False }

    [Flags]
    public enum AvailableConditionOperators
    {
        None = 0, Equal = 1, NotEqual = 2, GreaterThan = 4, GreaterThanOrEqualTo = 8, LessThan = 16, LessThanOrEqualTo = 32,
        Contains = 64, NotContains = 128, BeginsWith = 256, EndsWith = 512, Between = 1024, NotBetween = 2048,
        IsEmpty = 4096, NotIsEmpty = 8192, IsNull = 16384, NotIsNull = 32768, All = 65535
    }

    public class FetchFieldValuesEventArgs : EventArgs
    {
        public FetchFieldValuesEventArgs(IJanusCondition condition) { FilterCondition = condition; }
        public IJanusCondition FilterCondition { get; }
        public TriState HasValueList { get; set; }
        public GridEXValueListItemCollection ValueList { get; set; } = new GridEXValueListItemCollection();
    }

    public delegate void FetchFieldValuesEventHandler(object sender, FetchFieldValuesEventArgs e);

    public class FilterEditor : UserControl
    {
        private readonly ComboBox fieldBox = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 140 };
        private readonly ComboBox opBox = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList, Width = 130 };
        private readonly ComboBox valueBox = new ComboBox { Width = 150 };
        private readonly Button clear = new Button { Text = "×", Width = 24 };
        private IJanusCondition condition;
        private AvailableConditionOperators available = AvailableConditionOperators.All;
        private bool loading;

        public FilterEditor()
        {
            var flow = new FlowLayoutPanel { Dock = DockStyle.Fill, WrapContents = false };
            flow.Controls.AddRange(new Control[] { fieldBox, opBox, valueBox, clear });
            Controls.Add(flow);
            fieldBox.SelectedIndexChanged += (s, e) => { if (!loading) { FetchValues(); Edited(); } };
            opBox.SelectedIndexChanged += (s, e) => Edited();
            valueBox.TextChanged += (s, e) => Edited();
            clear.Click += (s, e) => FilterCondition = null;
        }

        public event EventHandler FilterConditionChanged;
        public event FetchFieldValuesEventHandler FetchFieldValues;

        public Control SourceControl { get; set; }
        public bool AutoApply { get; set; }
        public bool AutomaticHeightResize { get; set; }
        public PanelInnerAreaStyle InnerAreaStyle { get; set; }
        public Size MinSize { get; set; }
        public ScrollMode ScrollMode { get; set; }
        public int ScrollStep { get; set; }
        public Common.VisualStyle VisualStyle { get; set; }
        public VisualStyleManager VisualStyleManager { get; } = new VisualStyleManager();

        public AvailableConditionOperators AvailableConditionOperators
        {
            get => available;
            set { available = value; FillOperators(); }
        }

        /// <summary>The condition shown; Nothing when the editor is empty.</summary>
        public IJanusCondition FilterCondition
        {
            get => condition;
            set
            {
                condition = value;
                loading = true;
                Reload();
                var c = value as GridEXFilterCondition;
                fieldBox.SelectedItem = c?.Column;
                FillOperators();
                opBox.SelectedItem = c == null ? null : (object)(ConditionOperator)(int)c.ConditionOperator;
                valueBox.Text = Convert.ToString(c?.Value1);
                loading = false;
                Changed();
            }
        }

        private GridEX.GridEX Grid => SourceControl as GridEX.GridEX;

        /// <summary>Reloads the fieldBox list from the source grid's columns.</summary>
        public void Reload()
        {
            var selected = fieldBox.SelectedItem;
            fieldBox.Items.Clear();
            if (Grid != null) fieldBox.Items.AddRange(Grid.RootTable.Columns.Where(c => c.Visible || c.ShowInFieldChooser).ToArray());
            if (selected != null && fieldBox.Items.Contains(selected)) fieldBox.SelectedItem = selected;
        }

        private void FillOperators()
        {
            var wasLoading = loading;
            loading = true;
            var selected = opBox.SelectedItem;
            opBox.Items.Clear();
            foreach (ConditionOperator o in Enum.GetValues(typeof(ConditionOperator)))
                if (Enum.TryParse(o.ToString(), out AvailableConditionOperators flag) && (available == AvailableConditionOperators.None || available.HasFlag(flag)))
                    opBox.Items.Add(o);
            if (selected != null && opBox.Items.Contains(selected)) opBox.SelectedItem = selected;
            else if (opBox.Items.Count > 0) opBox.SelectedIndex = 0;
            loading = wasLoading;
        }

        private void FetchValues()
        {
            valueBox.Items.Clear();
            if (!(fieldBox.SelectedItem is GridEXColumn column)) return;
            var e = new FetchFieldValuesEventArgs(new GridEXFilterCondition(column, GridEX.ConditionOperator.Equal, null));
            FetchFieldValues?.Invoke(this, e);
            if (e.HasValueList == TriState.True && e.ValueList != null) valueBox.Items.AddRange(e.ValueList.Select(i => (object)i.Text).ToArray());
            else if (column.ValueList.Count > 0) valueBox.Items.AddRange(column.ValueList.Select(i => (object)i.Text).ToArray());
        }

        private void Edited()
        {
            if (loading) return;
            var column = fieldBox.SelectedItem as GridEXColumn;
            if (column == null || opBox.SelectedItem == null) { condition = null; Changed(); return; }
            var list = column.ValueList.FirstOrDefault(i => i.Text == valueBox.Text);
            object v = list != null ? list.Value : valueBox.Text;
            condition = new GridEXFilterCondition(column, (GridEX.ConditionOperator)(int)(ConditionOperator)opBox.SelectedItem, v);
            Changed();
        }

        private void Changed()
        {
            OnFilterConditionChanged(EventArgs.Empty);
            if (AutoApply && Grid != null) Grid.RootTable.FilterCondition = condition as GridEXFilterCondition;
        }

        protected virtual void OnFilterConditionChanged(EventArgs e) => FilterConditionChanged?.Invoke(this, e);
    }
}
