// Stand-in for Janus.Windows.GridEX.EditControls (Janus WinForms Controls Suite): text, numeric and integer editors,
// and the multi-column and checked combos, built on TextBox, NumericUpDown and ComboBox.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;

namespace Janus.Windows.GridEX.EditControls
{
    public class EditControlStyle
    {
        public ButtonAppearance ButtonAppearance { get; set; }
    }

    public class EditBox : TextBox
    {
        public new BorderStyle BorderStyle { get; set; }
        public string ButtonText { get; set; }
        public EditControlStyle ControlStyle { get; } = new EditControlStyle();
        public TextAlignment TextAlignment
        {
            get => TextAlign == HorizontalAlignment.Right ? TextAlignment.Far : TextAlign == HorizontalAlignment.Center ? TextAlignment.Center : TextAlignment.Near;
            set => TextAlign = value == TextAlignment.Far ? HorizontalAlignment.Right : value == TextAlignment.Center ? HorizontalAlignment.Center : HorizontalAlignment.Left;
        }
        public VisualStyle VisualStyle { get; set; }
    }

    public class IntegerUpDown : NumericUpDown
    {
        public IntegerUpDown() { base.Maximum = int.MaxValue; base.Minimum = int.MinValue; }
        /// <summary>The typed text counts once it is read (Mono's box does not mark typed text as a user edit).</summary>
        public new int Value { get { ValidateEditText(); return (int)base.Value; } set => base.Value = Math.Max(base.Minimum, Math.Min(base.Maximum, value)); }
        public new int Maximum { get => (int)base.Maximum; set => base.Maximum = value; }
        public new int Minimum { get => (int)base.Minimum; set => base.Minimum = value; }
        public new int Increment { get => (int)base.Increment; set => base.Increment = value; }
        public TextAlignment TextAlignment { get; set; }
        public VisualStyle VisualStyle { get; set; }
    }

    /// <summary>A text box holding a number: Value is a Decimal (or per NullBehavior when empty); shown in the FormatMask's format when not focused.
    /// With the Percent mask Value is a fraction: 0.1 shows as "10.000 %" (10 while focused), and typed 10 gives 0.1.</summary>
    public class NumericEditBox : TextBox
    {
        private object value = 0m;
        private NumericEditFormatMask mask = NumericEditFormatMask.GeneralNumber;
        private int decimalDigits = -1;
        private bool updating;
        private bool editing;

        public NumericEditBox() { TextAlign = HorizontalAlignment.Right; ShowValue(); }

        public event EventHandler ValueChanged;

        public int DecimalDigits { get => decimalDigits; set { decimalDigits = value; ShowValue(); } }
        public NumericEditFormatMask FormatMask { get => mask; set { mask = value; ShowValue(); } }
        public string FormatString { get; set; }
        public NumericEditNullBehavior NullBehavior { get; set; }
        public new BorderStyle BorderStyle { get; set; }
        public TextAlignment TextAlignment { get; set; }
        public VisualStyle VisualStyle { get; set; }

        /// <summary>False shows an empty box (the value stays).</summary>
        public bool HasText { get => Text.Length > 0; set { if (!value) { updating = true; Text = ""; updating = false; } else ShowValue(); } }

        [Bindable(true)]
        public object Value
        {
            get => value;
            set
            {
                var v = value == null || value == DBNull.Value ? EmptyValue : value is IConvertible ? (object)Convert.ToDecimal(value, CultureInfo.CurrentCulture) : value;
                var changed = !Equals(this.value, v);
                this.value = v;
                ShowValue();
                if (changed) ValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        private object EmptyValue => NullBehavior == NumericEditNullBehavior.Zero ? (object)0m : NullBehavior == NumericEditNullBehavior.AllowDBNull ? DBNull.Value : null;

        private string Format()
        {
            if (!(value is decimal d)) return "";
            if (!string.IsNullOrEmpty(FormatString)) return d.ToString(FormatString, CultureInfo.CurrentCulture);
            var digits = decimalDigits >= 0 ? decimalDigits.ToString(CultureInfo.InvariantCulture) : "";
            switch (mask)
            {
                case NumericEditFormatMask.Currency: return d.ToString("C" + digits, CultureInfo.CurrentCulture);
                case NumericEditFormatMask.Percent: return d.ToString("P" + digits, CultureInfo.CurrentCulture);
                case NumericEditFormatMask.Numeric: return d.ToString("N" + digits, CultureInfo.CurrentCulture);
                default: return decimalDigits >= 0 ? d.ToString("F" + digits, CultureInfo.CurrentCulture) : d.ToString(CultureInfo.CurrentCulture);
            }
        }

        private void ShowValue()
        {
            updating = true;
            Text = editing && value is decimal d ? (mask == NumericEditFormatMask.Percent ? d * 100m : d).ToString(CultureInfo.CurrentCulture) : Format();
            updating = false;
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            if (updating) return;
            var t = Text.Replace(CultureInfo.CurrentCulture.NumberFormat.CurrencySymbol, "").Replace(CultureInfo.CurrentCulture.NumberFormat.PercentSymbol, "").Trim();
            object v = t.Length == 0 ? EmptyValue : decimal.TryParse(t, NumberStyles.Number, CultureInfo.CurrentCulture, out var d) ? (object)(mask == NumericEditFormatMask.Percent ? d / 100m : d) : value;
            if (Equals(v, value)) return;
            value = v;
            ValueChanged?.Invoke(this, EventArgs.Empty);
        }

        // Mono raises Enter before the box has the focus and Leave (and the binding's write-back) while it still has it.
        protected override void OnEnter(EventArgs e) { editing = true; base.OnEnter(e); ShowValue(); }
        protected override void OnLeave(EventArgs e) { editing = false; base.OnLeave(e); ShowValue(); }
    }

    internal class ComboRow
    {
        public ComboRow(GridEXRow row, string text) { Row = row; Text = text; }
        public GridEXRow Row { get; }
        public string Text { get; }
        public override string ToString() => Text;
    }

    /// <summary>A combo whose items are the rows of its DropDownList grid; Value is the ValueMember of the picked row.</summary>
    public class MultiColumnCombo : ComboBox, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        private ComboStyle comboStyle = ComboStyle.Combo;

        public MultiColumnCombo()
        {
            DropDownList = new GridEXDropDown();
            DropDownList.RowsLoaded += FillItems;
        }

        public event EventHandler ValueChanged;

        public GridEXDropDown DropDownList { get; }
        public ComboStyle ComboStyle
        {
            get => comboStyle;
            set { comboStyle = value; DropDownStyle = value == ComboStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown; }
        }
        public VisualStyle VisualStyle { get; set; }
        public GridEXLayout DesignTimeLayout { get; set; }
        public TextAlignment TextAlignment { get; set; }
        public ImageList ImageList { get => DropDownList.ImageList; set => DropDownList.ImageList = value; }
        public object DataSource { get => DropDownList.DataSource; set => DropDownList.SetDataBinding(value, ""); }
        public new string ValueMember { get => DropDownList.ValueMember; set { DropDownList.ValueMember = value; FillItems(); } }
        public new string DisplayMember { get => DropDownList.DisplayMember; set { DropDownList.DisplayMember = value; FillItems(); } }

        public new object SelectedItem
        {
            get => (base.SelectedItem as ComboRow)?.Row.DataRow;
            set => SelectedIndex = Items.Cast<ComboRow>().ToList().FindIndex(r => Equals(r.Row.DataRow, value));
        }

        public object Value
        {
            get => base.SelectedItem is ComboRow r ? DropDownList.ValueOf(r.Row) : null;
            set => SelectedIndex = Items.Cast<ComboRow>().ToList().FindIndex(r => GridEXRow.Compare(DropDownList.ValueOf(r.Row), value) == 0);
        }

        private void FillItems()
        {
            var value = Value;
            BeginUpdate();
            Items.Clear();
            foreach (var row in DropDownList.GetRows()) Items.Add(new ComboRow(row, DropDownList.TextOf(row)));
            EndUpdate();
            if (value != null) Value = value;
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            ValueChanged?.Invoke(this, EventArgs.Empty);
        }
    }

    /// <summary>A box listing the checked rows of its DropDownList; the drop-down shows the rows with check boxes.</summary>
    public class CheckedComboBox : UserControl
    {
        private readonly TextBox box = new TextBox { ReadOnly = true, Dock = DockStyle.Fill, BackColor = SystemColors.Window };
        private readonly Button button = new Button { Dock = DockStyle.Right, Width = 18 };
        private readonly HashSet<GridEXRow> checkedRows = new HashSet<GridEXRow>();
        private object dropDownSource;

        public CheckedComboBox()
        {
            Controls.Add(box);
            Controls.Add(button);
            Height = box.PreferredHeight;
            DropDownList = new GridEXDropDown();
            DropDownList.RowsLoaded += () => { checkedRows.IntersectWith(DropDownList.GetRows()); CheckValuesOfSource(); ShowText(); };
            button.Click += (s, e) => OnDropDown(EventArgs.Empty);
            button.Paint += (s, e) => ControlPaint.DrawComboButton(e.Graphics, button.ClientRectangle, ButtonState.Normal);
            box.Click += (s, e) => OnDropDown(EventArgs.Empty);
        }

        public event EventHandler CheckedValuesChanged;

        public GridEXDropDown DropDownList { get; }
        public ComboStyle ComboStyle { get; set; }
        public new BorderStyle BorderStyle { get; set; }
        public VisualStyle VisualStyle { get; set; }
        public GridEXLayout DesignTimeLayout { get; set; }
        public bool SaveSettings { get; set; }
        public string DropDownDisplayMember { get => DropDownList.DisplayMember; set { DropDownList.DisplayMember = value; ShowText(); } }
        public string DropDownValueMember { get => DropDownList.ValueMember; set => DropDownList.ValueMember = value; }
        public object DropDownDataSource { get => dropDownSource; set { dropDownSource = value; DropDownList.SetDataBinding(value, ""); } }
        /// <summary>The list whose items hold the checked values (their ValueItemDataMember field, else the items themselves).</summary>
        public object ValuesDataSource { get => valuesSource; set { valuesSource = value; CheckValuesOfSource(); } }
        public string ValuesDataMember { get; set; }
        public string ValueItemDataMember { get; set; }
        private object valuesSource;

        private void CheckValuesOfSource()
        {
            if (!(ListBindingHelper.GetList(valuesSource, ValuesDataMember ?? "") is IEnumerable list)) return;
            var values = new List<object>();
            foreach (var i in list) values.Add(string.IsNullOrEmpty(ValueItemDataMember) ? i : TypeDescriptor.GetProperties(i).Find(ValueItemDataMember, true)?.GetValue(i));
            checkedRows.Clear();
            checkedRows.UnionWith(DropDownList.GetRows().Where(r => values.Any(v => GridEXRow.Compare(DropDownList.ValueOf(r), v) == 0)));
            ShowText();
        }

        /// <summary>Values (DropDownValueMember) of the checked rows; Nothing when none is checked.</summary>
        public object[] CheckedValues
        {
            get => checkedRows.Count == 0 ? null : Checked().Select(DropDownList.ValueOf).ToArray();
            set => SetChecked(r => value != null && value.Any(v => GridEXRow.Compare(DropDownList.ValueOf(r), v) == 0));
        }

        /// <summary>The list objects of the checked rows.</summary>
        public object[] CheckedItems
        {
            get => Checked().Select(r => r.DataRow).ToArray();
            set => SetChecked(r => value != null && value.Any(v => Equals(v, r.DataRow)));
        }

        public void UncheckAll() => SetChecked(r => false);

        private IEnumerable<GridEXRow> Checked() => DropDownList.GetRows().Where(checkedRows.Contains);

        private void SetChecked(Func<GridEXRow, bool> isChecked)
        {
            checkedRows.Clear();
            checkedRows.UnionWith(DropDownList.GetRows().Where(isChecked));
            ShowText();
            CheckedValuesChanged?.Invoke(this, EventArgs.Empty);
        }

        private void ShowText() => box.Text = string.Join(", ", Checked().Select(DropDownList.TextOf));

        /// <summary>Shows the rows with check boxes under the box.</summary>
        protected virtual void OnDropDown(EventArgs e)
        {
            var rows = DropDownList.GetRows();
            // The rows show in the box's font; the host keeps it (a drop-down otherwise gives its own, larger font once
            // shown, and the list is then shorter than the rows it was sized for).
            var list = new CheckedListBox { CheckOnClick = true, BorderStyle = System.Windows.Forms.BorderStyle.None, IntegralHeight = false, Font = Font };
            foreach (var r in rows) list.Items.Add(DropDownList.TextOf(r), checkedRows.Contains(r));
            list.Size = new Size(Math.Max(Width, DropDownList.Width > 0 ? DropDownList.Width : 0), Math.Min(Math.Max(rows.Length, 1) * list.ItemHeight + 4, 300));
            list.ItemCheck += (s, a) =>
            {
                if (a.NewValue == CheckState.Checked) checkedRows.Add(rows[a.Index]); else checkedRows.Remove(rows[a.Index]);
                ShowText();
                CheckedValuesChanged?.Invoke(this, EventArgs.Empty);
            };
            var drop = new ToolStripDropDown { Padding = Padding.Empty };
            drop.Items.Add(new ToolStripControlHost(list) { Margin = Padding.Empty, Padding = Padding.Empty, AutoSize = false, Size = list.Size, Font = Font });
            drop.Closed += (s, a) => drop.Dispose();
            drop.Show(this, new Point(0, Height));
        }
    }
}
