// Stand-in for Janus.Windows.EditControls (Janus WinForms Controls Suite): buttons, check boxes, radio buttons,
// combo boxes, group boxes, progress bars and colour pickers, built on the matching Windows Forms controls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using System.Windows.Forms.VisualStyles;
using Janus.Windows.UI;

namespace Janus.Windows.EditControls
{
    public enum BackgroundStyle
    {
        Default, Panel, PanelInherit, ControlContainer, ControlLight, ControlPanel, ButtonFace, ExplorerBarBackground, MetalBlue,
        Panel2010, Panel3D, PanelGroupBox, PanelInactive, PlainControl, ToolStripManager, TopLeftLineOnly
    }
    public enum ButtonStyle { Button, DropDown, DropDownButton, SplitButton }
    public enum ComboStyle { Combo, DropDown, DropDownList }
    public enum FrameStyle { None, FixedSingle, Bottom, Left, Top, Right, Default }
    public enum ImageHorizontalAlignment { Empty, Near, Center, Far, Left, Right }
    public enum TextAlignment { Empty, Near, Center, Far }

    public class FormatStyle
    {
        public TriState FontBold { get; set; }
        public int Alpha { get; set; } = 255;
    }

    public class UIButton : Button
    {
        private Icon icon;
        public ButtonStyle ButtonStyle { get; set; }
        public int HotImageIndex { get; set; } = -1;
        public Icon Icon { get => icon; set { icon = value; Image = value?.ToBitmap(); } }
        public ImageHorizontalAlignment ImageHorizontalAlignment { get; set; }
        public Size ImageSize { get; set; }
        public TextAlignment TextHorizontalAlignment { get; set; }
        public string ToolTipText { get; set; }
        public VisualStyle VisualStyle { get; set; }

        private bool hot, pressed;
        protected override void OnMouseEnter(EventArgs e) { hot = true; Invalidate(); base.OnMouseEnter(e); }
        protected override void OnMouseLeave(EventArgs e) { hot = false; Invalidate(); base.OnMouseLeave(e); }
        protected override void OnMouseDown(MouseEventArgs e) { if (e.Button == MouseButtons.Left) { pressed = true; Invalidate(); } base.OnMouseDown(e); }
        protected override void OnMouseUp(MouseEventArgs e) { pressed = false; Invalidate(); base.OnMouseUp(e); }

        // The real button draws its own face, then its image and text side by side, centred, in any height (Mono's
        // Windows Forms button leaves out a text taller than its inner area, as on the 17-pixel buttons of the tab pages).
        protected override void OnPaint(PaintEventArgs e)
        {
            var state = !Enabled ? PushButtonState.Disabled : pressed ? PushButtonState.Pressed : hot ? PushButtonState.Hot : Focused ? PushButtonState.Default : PushButtonState.Normal;
            ButtonRenderer.DrawButton(e.Graphics, ClientRectangle, state);
            const TextFormatFlags flags = TextFormatFlags.SingleLine | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPadding;
            var img = Image;
            var ts = string.IsNullOrEmpty(Text) ? Size.Empty : TextRenderer.MeasureText(e.Graphics, Text, Font, ClientSize, flags);
            int x = Math.Max(0, (ClientSize.Width - ts.Width - (img == null ? 0 : img.Width + (ts.Width > 0 ? 3 : 0))) / 2);
            if (img != null)
            {
                int y = (ClientSize.Height - img.Height) / 2;
                if (Enabled) e.Graphics.DrawImage(img, x, y, img.Width, img.Height);
                else ControlPaint.DrawImageDisabled(e.Graphics, img, x, y, BackColor);
                x += img.Width + 3;
            }
            if (ts.Width > 0)
                TextRenderer.DrawText(e.Graphics, Text, Font, new Rectangle(x, 0, ClientSize.Width - x, ClientSize.Height), Enabled ? ForeColor : SystemColors.GrayText, flags);
        }
    }

    public class UICheckBox : CheckBox
    {
        public string Key { get; set; }
        public TextAlignment TextAlignment { get; set; }
        public VisualStyle VisualStyle { get; set; }
    }

    public class UIRadioButton : RadioButton
    {
        public VisualStyle VisualStyle { get; set; }
    }

    public class UIProgressBar : ProgressBar
    {
        public VisualStyle VisualStyle { get; set; }
    }

    /// <summary>A container; draws a group-box frame with its caption unless FrameStyle is None.</summary>
    public class UIGroupBox : Panel, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        private FrameStyle frameStyle = FrameStyle.Default;
        public FrameStyle FrameStyle { get => frameStyle; set { frameStyle = value; Invalidate(); } }
        public BackgroundStyle BackgroundStyle { get; set; }
        /// <summary>How far the caption is indented from the frame's left, in pixels.</summary>
        public int TextOffset { get; set; }
        public VisualStyle VisualStyle { get; set; }
        [Browsable(true), EditorBrowsable(EditorBrowsableState.Always)]
        public override string Text { get => base.Text; set { base.Text = value; Invalidate(); } }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (FrameStyle != FrameStyle.None)
                GroupBoxRenderer.DrawGroupBox(e.Graphics, ClientRectangle, Text, Font, Enabled ? GroupBoxState.Normal : GroupBoxState.Disabled);
        }
    }

    public class UIColorEntry
    {
        public UIColorEntry(Color color) { Color = color; }
        public Color Color { get; set; }
    }

    public class UIColorPicker : Control
    {
        public Color SelectedColor { get; set; }
        public List<UIColorEntry> ColorEntries { get; } = new List<UIColorEntry>();
        public int Columns { get; set; }
        public Size ColorItemSize { get; set; }
        public bool ShowMoreColorsButton { get; set; } = true;
        public string AutomaticButtonText { get; set; }
        public Color AutomaticColor { get; set; }
        public UI.BorderStyle BorderStyle { get; set; }
    }

    /// <summary>A button that lets the user pick a colour.</summary>
    public class UIColorButton : Button
    {
        public event EventHandler SelectedColorChanged;
        public UIColorPicker ColorPicker { get; } = new UIColorPicker();
        public Color SelectedColor { get => ColorPicker.SelectedColor; set { ColorPicker.SelectedColor = value; Invalidate(); SelectedColorChanged?.Invoke(this, EventArgs.Empty); } }
        public ImageHorizontalAlignment ImageHorizontalAlignment { get; set; }
        public Size ImageSize { get; set; }
        public bool WordWrap { get; set; }
        public VisualStyle VisualStyle { get; set; }

        protected override void OnClick(EventArgs e)
        {
            using (var dlg = new ColorDialog { Color = SelectedColor })
                if (dlg.ShowDialog(this) == DialogResult.OK) SelectedColor = dlg.Color;
            base.OnClick(e);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (!SelectedColor.IsEmpty)
                using (var b = new SolidBrush(SelectedColor)) e.Graphics.FillRectangle(b, 4, Height - 8, Width - 8, 4);
        }
    }

    public class UIComboBoxItem
    {
        public UIComboBoxItem() { }
        public UIComboBoxItem(object value) { Value = value; DataRow = value; Text = Convert.ToString(value); }
        public UIComboBoxItem(string text, object value) { Text = text; Value = value; }
        public string Text { get; set; }
        public object Value { get; set; }
        /// <summary>The list object the item was made from when the combo is bound.</summary>
        public object DataRow { get; set; }
        public int ImageIndex { get; set; } = -1;
        public int IndentLevel { get; set; }
        public bool IsSeparator { get; set; }
        public FormatStyle FormatStyle { get; } = new FormatStyle();
        internal UIComboBoxItemCollection Owner { get; set; }
        public int Index => Owner?.IndexOf(this) ?? -1;
        public override string ToString() => Text ?? "";
    }

    /// <summary>The combo's items; kept in step with the inner ComboBox's own list.</summary>
    public class UIComboBoxItemCollection : System.Collections.ObjectModel.Collection<UIComboBoxItem>
    {
        private readonly UIComboBox combo;
        internal UIComboBoxItemCollection(UIComboBox combo) { this.combo = combo; }

        public new UIComboBoxItem Add(UIComboBoxItem item) { base.Add(item); return item; }
        public UIComboBoxItem Add(object value) => Add(value as UIComboBoxItem ?? new UIComboBoxItem(value));
        public UIComboBoxItem Add(string text, object value) => Add(new UIComboBoxItem(text, value));
        public void AddRange(UIComboBoxItem[] items) { foreach (var i in items) Add(i); }
        /// <summary>Whether an item shows this text.</summary>
        public bool Contains(string text) => this.Any(i => i.Text == text);
        /// <summary>Puts the items in order of their text.</summary>
        public void Sort()
        {
            var ordered = this.OrderBy(i => i.Text, StringComparer.CurrentCultureIgnoreCase).ToList();
            Clear();
            foreach (var i in ordered) Add(i);
        }

        protected override void InsertItem(int index, UIComboBoxItem item) { base.InsertItem(index, item); item.Owner = this; combo.BaseItems.Insert(index, item); }
        protected override void RemoveItem(int index) { this[index].Owner = null; base.RemoveItem(index); combo.BaseItems.RemoveAt(index); }
        protected override void SetItem(int index, UIComboBoxItem item) { base.SetItem(index, item); item.Owner = this; combo.BaseItems[index] = item; }
        protected override void ClearItems() { base.ClearItems(); combo.BaseItems.Clear(); }
    }

    /// <summary>A combo box of UIComboBoxItems; bound through DataSource/DisplayMember/ValueMember it makes one item per list object.</summary>
    public class UIComboBox : ComboBox
    {
        private ComboStyle comboStyle = ComboStyle.Combo;
        private object dataSource;
        private string displayMember = "", valueMember = "";
        private bool sorted;
        private object unpickedValue;

        public UIComboBox()
        {
            Items = new UIComboBoxItemCollection(this);
            base.DropDownStyle = ComboBoxStyle.DropDown;
        }

        public event EventHandler SelectedItemChanged;
        public event CancelEventHandler DroppingDown;

        internal ObjectCollection BaseItems => base.Items;
        public new UIComboBoxItemCollection Items { get; }

        public ComboStyle ComboStyle
        {
            get => comboStyle;
            set { comboStyle = value; base.DropDownStyle = value == ComboStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown; }
        }

        public new object DataSource { get => dataSource; set { dataSource = value; FillFromDataSource(); } }
        public new string DisplayMember { get => displayMember; set { displayMember = value ?? ""; FillFromDataSource(); } }
        public new string ValueMember { get => valueMember; set { valueMember = value ?? ""; FillFromDataSource(); } }

        public new UIComboBoxItem SelectedItem
        {
            get => SelectedIndex >= 0 && SelectedIndex < Items.Count ? Items[SelectedIndex] : null;
            set => SelectedIndex = value == null ? -1 : Items.IndexOf(value);
        }

        /// <summary>
        /// The picked item's value; with none picked, the value last given that no item holds. Bound, the data source
        /// then keeps its value while the user picks nothing, as under .NET's binding, which writes back only a changed
        /// value (Mono's writes on every validation, and Nothing refuses to go into a Guid and holds the focus).
        /// </summary>
        public new object SelectedValue
        {
            get => SelectedItem != null ? SelectedItem.Value : unpickedValue;
            set
            {
                var item = Items.FirstOrDefault(i => Equals(i.Value, value) || (i.Value != null && value != null && i.Value.ToString() == value.ToString() && i.Value.GetType() == value.GetType()));
                SelectedIndex = item == null ? -1 : item.Index;
                unpickedValue = item == null ? value : null;
                // a value that no item holds shows as the text (a combo whose list is filled later keeps it): an editable box holds it, a drop-down list's Text gives it
                if (item == null && comboStyle != ComboStyle.DropDownList) Text = Convert.ToString(value);
            }
        }

        /// <summary>With no item picked, a drop-down list gives and draws the value that no item holds (Mono's list keeps no text of its own).</summary>
        public override string Text
        {
            get => comboStyle == ComboStyle.DropDownList && SelectedIndex < 0 && unpickedValue != null ? Convert.ToString(unpickedValue) : base.Text;
            set => base.Text = value;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (comboStyle == ComboStyle.DropDownList && SelectedIndex < 0)
                using (var brush = new SolidBrush(Focused ? SystemColors.HighlightText : ForeColor)) // where and as Mono's list draws a picked item
                    e.Graphics.DrawString(Text, Font, brush, new RectangleF(2, 2, Width - SystemInformation.VerticalScrollBarWidth - 4, Height - 4), new StringFormat(StringFormatFlags.LineLimit));
        }

        public new bool Sorted
        {
            get => sorted;
            set
            {
                sorted = value;
                if (!value) return;
                var selected = SelectedItem;
                var ordered = Items.OrderBy(i => i.Text, StringComparer.CurrentCultureIgnoreCase).ToList();
                Items.Clear();
                foreach (var i in ordered) Items.Add(i);
                SelectedItem = selected;
            }
        }

        /// <summary>True when the typed text matches no item.</summary>
        public bool NotInList => !string.IsNullOrEmpty(Text) && !Items.Any(i => string.Equals(i.Text, Text, StringComparison.CurrentCultureIgnoreCase));
        public bool AllowNotInList { get; set; } = true;
        public ComboBox TextBox => this;
        public Form ParentForm => FindForm();
        /// <summary>A read-only combo keeps its text and selection.</summary>
        public bool ReadOnly { get; set; }
        public ImageList ImageList { get; set; }
        public bool UseThemes { get; set; }
        public bool SelectInDataSource { get; set; }
        public VisualStyle VisualStyle { get; set; }
        public UI.BorderStyle BorderStyle { get; set; }
        public TextAlignment TextAlignment { get; set; }
        public FormatStyle SelectedItemFormatStyle { get; } = new FormatStyle();

        private void FillFromDataSource()
        {
            if (dataSource == null) return;
            var list = ListBindingHelper.GetList(dataSource) as IEnumerable;
            Items.Clear();
            if (list == null) return;
            foreach (var row in list)
            {
                object display = Member(row, displayMember), value = valueMember.Length == 0 ? row : Member(row, valueMember);
                Items.Add(new UIComboBoxItem(Convert.ToString(display), value) { DataRow = row });
            }
        }

        private static object Member(object row, string member)
        {
            if (string.IsNullOrEmpty(member) || row == null) return row;
            var p = TypeDescriptor.GetProperties(row).Find(member, true);
            return p == null ? row : p.GetValue(row);
        }

        protected override void OnDropDown(EventArgs e)
        {
            var args = new CancelEventArgs { Cancel = ReadOnly };
            DroppingDown?.Invoke(this, args);
            base.OnDropDown(e);
            if (args.Cancel) BeginInvoke((Action)(() => DroppedDown = false));
        }

        /// <summary>Escape and Enter in the open list close the list only (Mono's ComboBox leaves them to the form's Cancel and Accept buttons).</summary>
        protected override bool IsInputKey(Keys keyData) => DroppedDown && (keyData == Keys.Escape || keyData == Keys.Return) || base.IsInputKey(keyData);

        protected override void OnKeyPress(KeyPressEventArgs e) { if (ReadOnly) e.Handled = true; base.OnKeyPress(e); }
        protected override void OnKeyDown(KeyEventArgs e) { if (ReadOnly && e.KeyCode != Keys.Tab) e.Handled = e.SuppressKeyPress = true; base.OnKeyDown(e); }

        /// <summary>AutoComplete: typed text that equals an item's text selects that item.</summary>
        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            if (comboStyle == ComboStyle.DropDownList || string.IsNullOrEmpty(Text) || string.Equals(SelectedItem?.Text, Text, StringComparison.CurrentCultureIgnoreCase)) return;
            var item = Items.FirstOrDefault(i => string.Equals(i.Text, Text, StringComparison.CurrentCultureIgnoreCase));
            if (item == null) return;
            int caret = SelectionStart;
            SelectedIndex = item.Index;
            SelectionStart = caret;
            SelectionLength = 0;
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            if (SelectedIndex >= 0) unpickedValue = null;
            base.OnSelectedIndexChanged(e);
            SelectedItemChanged?.Invoke(this, EventArgs.Empty);
        }
    }
}
