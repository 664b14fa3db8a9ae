// Stand-in for Janus.Windows.UI.CommandBars (Janus WinForms Controls Suite): command manager, commands, command bars,
// rebars and context menus, shown as ToolStrip/MenuStrip items and a ContextMenuStrip.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Janus.Windows.EditControls;
using Janus.Windows.UI;

namespace Janus.Windows.UI.CommandBars
{
    public enum CommandAlignment { Near, Far }
    public enum CommandBarType { ToolBar, Menu }
    public enum CommandMergeType { Add, MergeItems, Replace, Remove }
    public enum CommandStyle { Default, Image, Text, TextImage, ImageOnly, ImageOnlyOnMenu, ComboOnly }
    // Janus's values as the designers cast them: ToggleButton 1 (a checked menu entry), Separator 10.
    public enum CommandType { Command, ToggleButton, Container, Combo, ComboBoxCommand, TextBox, Text, ColorPicker, MdiWindowList, ControlContainer, Separator }
    public enum FrequencyMode { InheritFromCommandManager, UsageData, AlwaysFrequent }

    public class CommandEventArgs : EventArgs
    {
        public CommandEventArgs(UICommand command) { Command = command; }
        public UICommand Command { get; }
    }

    public class UIFormatStyle
    {
        public TriState FontBold { get; set; }
        public Font Font { get; set; }
        public BackgroundGradientMode BackgroundGradientMode { get; set; }
        public Color ForeColor { get; set; }
        public Color BackColor { get; set; }
    }

    public class UIStateStyles
    {
        public UIFormatStyle FormatStyle { get; } = new UIFormatStyle();
    }

    /// <summary>A command; one held by a bar, menu or parent command is a link to the manager's command of the same key.</summary>
    public class UICommand : Component
    {
        private string text;
        private InheritableBoolean enabled = InheritableBoolean.Default, visible = InheritableBoolean.Default, check = InheritableBoolean.Default;
        private object controlValue;
        private UIComboBox combo;
        private UIColorPicker colorPicker;

        public UICommand() { Commands = new UICommandCollection(this); }
        public UICommand(string key) : this() { Key = key; }
        public UICommand(string key, string text) : this(key) { this.text = text; }
        public UICommand(string key, string text, CommandType commandType) : this(key, text) { CommandType = commandType; }

        public event CommandEventHandler Click;
        public event CommandEventHandler ControlValueChanged;

        public string Key { get; set; }
        public string Name { get; set; }
        public string Text { get => text; set { text = value; Changed(); } }
        public string ToolTipText { get; set; }
        public object Tag { get; set; }
        public string TagString { get; set; }
        public Image Image { get; set; }
        public int ImageIndex { get; set; } = -1;
        public string ImageKey { get; set; }
        public Shortcut Shortcut { get; set; }
        public CommandType CommandType { get; set; }
        public CommandStyle CommandStyle { get; set; }
        public CommandAlignment Alignment { get; set; }
        public int MergeOrder { get; set; }
        public CommandMergeType MergeType { get; set; }
        public FrequencyMode FrequencyMode { get; set; }
        public InheritableBoolean ShowTextInContainers { get; set; } = InheritableBoolean.Default;
        public InheritableBoolean IsEditableControl { get; set; } = InheritableBoolean.Default;
        public int ControlWidth { get; set; } = 100;
        public UIStateStyles StateStyles { get; } = new UIStateStyles();
        public UICommandCollection Commands { get; }
        /// <summary>The collection (of a manager, bar, menu or command) this command belongs to.</summary>
        internal UICommandCollection Owner { get; set; }

        public InheritableBoolean Enabled { get => enabled; set { enabled = value; Changed(); } }
        public InheritableBoolean Visible { get => visible; set { visible = value; Changed(); } }
        public InheritableBoolean Checked { get => check; set { check = value; Changed(); } }
        public bool IsEnabled { get => Enabled != InheritableBoolean.False; set => Enabled = value ? InheritableBoolean.True : InheritableBoolean.False; }
        public bool IsVisible { get => Visible != InheritableBoolean.False; set => Visible = value ? InheritableBoolean.True : InheritableBoolean.False; }
        /// <summary>A link left at Default is checked as the manager's command is (the View menu's copy of a pane command).</summary>
        public bool IsChecked { get => Checked == InheritableBoolean.Default && Master != this ? Master.IsChecked : Checked == InheritableBoolean.True; set => Checked = value ? InheritableBoolean.True : InheritableBoolean.False; }

        public object ControlValue
        {
            get => controlValue;
            set
            {
                if (Equals(controlValue, value)) return;
                controlValue = value;
                if (colorPicker != null && value is Color c) colorPicker.SelectedColor = c;
                ControlValueChanged?.Invoke(this, new CommandEventArgs(this));
                Manager?.OnCommandControlValueChanged(new CommandEventArgs(this));
            }
        }

        /// <summary>The control a combo or text command shows.</summary>
        public Control Control => combo;

        public UIComboBox GetUIComboBox()
        {
            var m = Master;
            if (m != this) return m.GetUIComboBox();
            if (combo == null)
            {
                combo = new UIComboBox { Width = ControlWidth };
                combo.SelectedIndexChanged += (s, e) => ControlValue = combo.SelectedValue ?? combo.Text;
            }
            return combo;
        }

        public UIColorPicker GetUIColorPicker()
        {
            var m = Master;
            if (m != this) return m.GetUIColorPicker();
            return colorPicker ?? (colorPicker = new UIColorPicker());
        }

        public UICommandManager Manager => Owner?.Manager;

        /// <summary>The manager's command of the same key (this one when it is the manager's own or none is found).</summary>
        public UICommand Master
        {
            get
            {
                var m = Manager;
                if (m == null || Owner == m.Commands || Key == null) return this;
                return m.Commands.Find(Key) ?? this;
            }
        }

        internal void Changed() => Manager?.UpdateItems();

        internal void OnClick(CommandEventArgs e) => Click?.Invoke(this, e);

        public override string ToString() => Key;
    }

    public delegate void CommandEventHandler(object sender, CommandEventArgs e);

    public class UICommandCollection : System.Collections.ObjectModel.Collection<UICommand>
    {
        private readonly object owner;
        public UICommandCollection(object owner) { this.owner = owner; }

        public UICommand this[string key] => Find(key);

        internal UICommand Find(string key) => this.FirstOrDefault(c => c.Key != null && string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase));

        public bool Contains(string key) => Find(key) != null;

        public void AddRange(UICommand[] commands) { foreach (var c in commands) Add(c); }

        public UICommand AddSeparator()
        {
            var s = new UICommand("Separator" + Count, "", CommandType.Separator);
            Add(s);
            return s;
        }

        internal UICommandManager Manager
        {
            get
            {
                switch (owner)
                {
                    case UICommandManager m: return m;
                    case UICommandBar b: return b.CommandManager;
                    case UIContextMenu cm: return cm.CommandManager;
                    case UICommand c: return c.Manager;
                    default: return null;
                }
            }
        }

        protected override void InsertItem(int index, UICommand item) { base.InsertItem(index, item); item.Owner = this; Manager?.Rebuild(); }
        protected override void SetItem(int index, UICommand item) { base.SetItem(index, item); item.Owner = this; Manager?.Rebuild(); }
        protected override void RemoveItem(int index) { this[index].Owner = null; base.RemoveItem(index); Manager?.Rebuild(); }
        protected override void ClearItems() { foreach (var c in this) c.Owner = null; base.ClearItems(); Manager?.Rebuild(); }
    }

    /// <summary>Builds ToolStrip items for commands and raises their clicks.</summary>
    internal static class CommandItems
    {
        public static void Fill(ToolStripItemCollection items, IEnumerable<UICommand> links, UICommandManager manager, object source, bool menu)
        {
            items.Clear();
            foreach (var link in links) items.Add(Make(link, manager, source, menu));
        }

        private static ToolStripItem Make(UICommand link, UICommandManager manager, object source, bool menu)
        {
            var m = link.Master;
            ToolStripItem item;
            if (m.CommandType == CommandType.Separator || link.CommandType == CommandType.Separator)
                return new ToolStripSeparator { Tag = link };
            if (m.CommandType == CommandType.ComboBoxCommand || m.CommandType == CommandType.Combo)
                item = new ToolStripControlHost(m.GetUIComboBox());
            else if (m.CommandType == CommandType.TextBox)
            {
                var tb = new ToolStripTextBox { Text = Convert.ToString(m.ControlValue) };
                tb.TextChanged += (s, e) => m.ControlValue = tb.Text;
                item = tb;
            }
            else if (m.Commands.Count > 0)
            {
                // On a toolbar a plain command with commands under it is a split button: its own part clicks the command (Janus's Container only drops down).
                ToolStripDropDownItem dd = menu ? (ToolStripDropDownItem)new ToolStripMenuItem() : m.CommandType == CommandType.Command ? new ToolStripSplitButton() : new ToolStripDropDownButton();
                if (dd is ToolStripSplitButton sb)
                    sb.ButtonClick += (s, e) => { var args = new CommandEventArgs(m); m.OnClick(args); (source as UICommandBar)?.OnCommandClick(args); manager?.OnCommandClick(args); };
                dd.DropDownOpening += (s, e) =>
                {
                    Fill(dd.DropDownItems, m.Commands, manager, source, true);
                    Update(dd.DropDownItems);
                    manager?.OnCommandPopup(new CommandEventArgs(m));
                };
                dd.DropDownClosed += (s, e) => manager?.OnCommandCloseUp(new CommandEventArgs(m));
                dd.DropDownItems.Add(new ToolStripSeparator()); // placeholder so the arrow shows; filled on opening
                item = dd;
            }
            else
            {
                item = menu ? (ToolStripItem)new ToolStripMenuItem() : new ToolStripButton();
                item.Click += (s, e) =>
                {
                    if (m.CommandType == CommandType.ToggleButton) m.IsChecked = !m.IsChecked;
                    if (m.CommandType == CommandType.ColorPicker)
                        using (var dlg = new ColorDialog { Color = m.GetUIColorPicker().SelectedColor })
                            if (dlg.ShowDialog() == DialogResult.OK) { m.GetUIColorPicker().SelectedColor = dlg.Color; m.ControlValue = dlg.Color; }
                    var args = new CommandEventArgs(m);
                    m.OnClick(args);
                    (source as UICommandBar)?.OnCommandClick(args);
                    (source as UIContextMenu)?.OnCommandClick(args);
                    manager?.OnCommandClick(args);
                };
            }
            if (!menu && link.Alignment == CommandAlignment.Far) item.Alignment = ToolStripItemAlignment.Right;
            var style = link.CommandStyle != CommandStyle.Default ? link.CommandStyle : m.CommandStyle;
            if (style == CommandStyle.ImageOnly || (!menu && style == CommandStyle.Image)) item.DisplayStyle = ToolStripItemDisplayStyle.Image;
            else if (style == CommandStyle.Text) item.DisplayStyle = ToolStripItemDisplayStyle.Text;
            if (item is ToolStripMenuItem mi && (m.Shortcut != Shortcut.None)) mi.ShortcutKeys = (Keys)m.Shortcut;
            item.Tag = link;
            UpdateItem(item);
            return item;
        }

        public static void Update(ToolStripItemCollection items)
        {
            foreach (ToolStripItem item in items)
            {
                UpdateItem(item);
                if (item is ToolStripDropDownItem dd && dd.DropDown.Visible) Update(dd.DropDownItems);
            }
        }

        private static void UpdateItem(ToolStripItem item)
        {
            if (!(item.Tag is UICommand link)) return;
            var m = link.Master;
            var text = string.IsNullOrEmpty(link.Text) ? m.Text : link.Text;
            item.Available = link.Visible != InheritableBoolean.False && m.Visible != InheritableBoolean.False;
            if (item is ToolStripSeparator) return;
            item.Enabled = link.Enabled != InheritableBoolean.False && m.Enabled != InheritableBoolean.False;
            if (item is ToolStripControlHost) return;
            item.Text = text;
            item.ToolTipText = link.ToolTipText ?? m.ToolTipText ?? text;
            var imgs = m.Manager?.ImageList;
            item.Image = m.Image ?? link.Image ?? (imgs != null && m.ImageIndex >= 0 && m.ImageIndex < imgs.Images.Count ? imgs.Images[m.ImageIndex]
                : imgs != null && !string.IsNullOrEmpty(m.ImageKey) && imgs.Images.ContainsKey(m.ImageKey) ? imgs.Images[m.ImageKey] : null);
            // An image-only command whose image shows nothing (the tree's pictures are blank placeholders) shows its text.
            if (item.DisplayStyle == ToolStripItemDisplayStyle.Image && !Shows(item.Image)) item.DisplayStyle = ToolStripItemDisplayStyle.Text;
            var isChecked = m.Checked != InheritableBoolean.Default ? m.Checked == InheritableBoolean.True : link.Checked == InheritableBoolean.True;
            if (item is ToolStripMenuItem mi) mi.Checked = isChecked;
            else if (item is ToolStripButton b) b.Checked = isChecked;
        }

        private static bool Shows(Image image)
        {
            if (!(image is Bitmap b)) return image != null;
            for (int x = 0; x < b.Width; x++)
                for (int y = 0; y < b.Height; y++)
                    if (b.GetPixel(x, y).A > 0) return true;
            return false;
        }
    }

    public class EditContextMenu
    {
        public void SetUseJanusEditMenu(Control control, bool value) { }
    }

    public class UICommandBarCollection : List<UICommandBar>
    {
        public UICommandBar this[string key] => Find(b => b.Key == key);
        public new void AddRange(IEnumerable<UICommandBar> bars) => base.AddRange(bars);
    }

    public class UIContextMenuCollection : List<UIContextMenu> { }

    /// <summary>Owns the commands, bars and context menus of a form and raises CommandClick for all of them.</summary>
    public class UICommandManager : Component, ISupportInitialize
    {
        private bool initializing;
        private UICommandManager merged, mergedInto;

        public UICommandManager() { Commands = new UICommandCollection(this); }
        public UICommandManager(IContainer container) : this() { container?.Add(this); }

        public event CommandEventHandler CommandClick;
        public event CommandEventHandler CommandCloseUp;
        public event CommandEventHandler CommandControlValueChanged;
        public event CommandEventHandler CommandPopup;

        public UICommandCollection Commands { get; }
        public UICommandBarCollection CommandBars { get; } = new UICommandBarCollection();
        public UIContextMenuCollection ContextMenus { get; } = new UIContextMenuCollection();
        public EditContextMenu EditContextMenu { get; } = new EditContextMenu();
        public Control ContainerControl { get; set; }
        public Guid Id { get; set; }
        public ImageList ImageList { get; set; }
        public UIRebar TopRebar { get; set; }
        public UIRebar BottomRebar { get; set; }
        public UIRebar LeftRebar { get; set; }
        public UIRebar RightRebar { get; set; }
        public InheritableBoolean AllowCustomize { get; set; } = InheritableBoolean.Default;
        public InheritableBoolean ShowCustomizeButton { get; set; } = InheritableBoolean.Default;
        public bool AlwaysShowFullMenus { get; set; }
        public bool LockCommandBars { get; set; }
        public bool ShowToolTipOnMenus { get; set; }
        public string SettingsKey { get; set; }
        public VisualStyle VisualStyle { get; set; }

        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; Rebuild(); }

        internal void Rebuild()
        {
            if (initializing) return;
            foreach (var bar in CommandBars) bar.Build();
        }

        internal void UpdateItems()
        {
            if (initializing) return;
            foreach (var bar in CommandBars) CommandItems.Update(bar.Items);
            mergedInto?.UpdateItems();
        }

        public void SetContextMenu(Control control, UIContextMenu menu) { if (control != null) control.ContextMenuStrip = menu?.Strip; }

        /// <summary>Shows the child manager's commands on this manager's bars of the same key until UnmergeCommandManager.</summary>
        public void MergeCommandManager(UICommandManager child)
        {
            UnmergeCommandManager();
            merged = child;
            child.mergedInto = this;
            foreach (var childBar in child.CommandBars)
            {
                var bar = CommandBars.Find(b => b.Key == childBar.Key);
                if (bar == null) continue;
                childBar.Visible = false;
                bar.MergedFrom = childBar;
                bar.Build();
            }
        }

        public void UnmergeCommandManager()
        {
            if (merged == null) return;
            foreach (var childBar in merged.CommandBars)
            {
                var bar = CommandBars.Find(b => b.MergedFrom == childBar);
                if (bar == null) continue;
                bar.MergedFrom = null;
                bar.Build();
                childBar.Visible = true;
            }
            merged.mergedInto = null;
            merged = null;
        }

        /// <summary>Lets the user show or hide the command bars.</summary>
        public void ShowCustomizeDialog()
        {
            using (var form = new Form { Text = "Customize", StartPosition = FormStartPosition.CenterParent, Size = new Size(260, 300) })
            {
                var list = new CheckedListBox { Dock = DockStyle.Fill, CheckOnClick = true };
                foreach (var bar in CommandBars) list.Items.Add(bar.Text ?? bar.Key, bar.Visible);
                list.ItemCheck += (s, e) => CommandBars[e.Index].Visible = e.NewValue == CheckState.Checked;
                var close = new Button { Text = "Close", Dock = DockStyle.Bottom, DialogResult = DialogResult.Cancel };
                form.Controls.Add(list);
                form.Controls.Add(close);
                form.CancelButton = close;
                form.ShowDialog(ContainerControl?.FindForm());
            }
        }

        internal void OnCommandClick(CommandEventArgs e) => CommandClick?.Invoke(this, e);
        internal void OnCommandPopup(CommandEventArgs e) => CommandPopup?.Invoke(this, e);
        internal void OnCommandCloseUp(CommandEventArgs e) => CommandCloseUp?.Invoke(this, e);
        internal void OnCommandControlValueChanged(CommandEventArgs e) => CommandControlValueChanged?.Invoke(this, e);
    }

    /// <summary>A tool bar or menu bar showing its command links.</summary>
    public class UICommandBar : ToolStrip, ISupportInitialize
    {
        private UICommandManager manager;

        public UICommandBar() { Commands = new UICommandCollection(this); GripStyle = ToolStripGripStyle.Hidden; Dock = DockStyle.None; }

        public event CommandEventHandler CommandClick;

        public UICommandCollection Commands { get; }
        public UICommandManager CommandManager
        {
            get => manager;
            set { manager = value; if (value != null && !value.CommandBars.Contains(this)) value.CommandBars.Add(this); }
        }
        public CommandBarType CommandBarType { get; set; }
        public string Key { get; set; }
        public int RowIndex { get; set; }
        public int MergeRowOrder { get; set; }
        public bool FullRow { get; set; }
        public CommandStyle CommandsStyle { get; set; }
        public InheritableBoolean AllowClose { get; set; } = InheritableBoolean.Default;
        public InheritableBoolean AllowCustomize { get; set; } = InheritableBoolean.Default;
        public InheritableBoolean LockCommandBar { get; set; } = InheritableBoolean.Default;
        public InheritableBoolean ShowAddRemoveButton { get; set; } = InheritableBoolean.Default;
        public InheritableBoolean ShowCustomizeButton { get; set; } = InheritableBoolean.Default;
        public InheritableBoolean ShowToolTips { get; set; } = InheritableBoolean.Default;
        internal UICommandBar MergedFrom { get; set; }

        public void BeginInit() { }
        public void EndInit() { }

        internal void Build()
        {
            var source = MergedFrom?.CommandManager;
            CommandItems.Fill(Items, Commands, manager, this, CommandBarType == CommandBarType.Menu);
            if (MergedFrom != null)
                foreach (var link in MergedFrom.Commands.Where(c => !Commands.Contains(c.Key)))
                {
                    var staging = new ToolStrip();
                    CommandItems.Fill(staging.Items, new[] { link }, source, MergedFrom, CommandBarType == CommandBarType.Menu);
                    foreach (var item in staging.Items.Cast<ToolStripItem>().ToList()) { staging.Items.Remove(item); Items.Add(item); }
                }
            // MergeItems: a child menu of the same key shows its items at the end of this bar's menu.
            var from = MergedFrom;
            if (from != null)
                foreach (var link in from.Commands.Where(c => c.Master.MergeType == CommandMergeType.MergeItems && Commands.Contains(c.Key)))
                {
                    var dd = Items.OfType<ToolStripDropDownItem>().FirstOrDefault(i => (i.Tag as UICommand)?.Key == link.Key);
                    if (dd == null) continue;
                    dd.DropDownOpening += (s, e) =>
                    {
                        var staging = new ToolStrip();
                        CommandItems.Fill(staging.Items, link.Master.Commands, source, from, true);
                        foreach (var item in staging.Items.Cast<ToolStripItem>().ToList()) { staging.Items.Remove(item); dd.DropDownItems.Add(item); }
                    };
                }
        }

        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); if (Items.Count == 0) Build(); }

        internal void OnCommandClick(CommandEventArgs e) => CommandClick?.Invoke(this, e);
    }

    /// <summary>The strip at a side of a form that holds command bars, stacked in rows.</summary>
    public class UIRebar : Panel, ISupportInitialize
    {
        public UICommandManager CommandManager { get; set; }
        public UICommandBarCollection CommandBars { get; } = new UICommandBarCollection();
        public VisualStyle VisualStyle { get; set; }

        public void BeginInit() { }
        public void EndInit() { }

        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            var vertical = Dock == DockStyle.Left || Dock == DockStyle.Right;
            int pos = 0;
            foreach (var bar in Controls.OfType<UICommandBar>().Where(b => b.Visible).OrderBy(b => b.RowIndex))
            {
                if (vertical) { bar.SetBounds(pos, 0, bar.PreferredSize.Width, Height); pos += bar.Width; }
                else { bar.SetBounds(0, pos, Width, bar.PreferredSize.Height); pos += bar.Height; }
            }
            if (vertical) { if (Width != pos) Width = pos; }
            else if (Height != pos) Height = pos;
        }

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            e.Control.VisibleChanged += (s, a) => PerformLayout();
        }
    }

    /// <summary>A context menu of command links, shown as a ContextMenuStrip.</summary>
    public class UIContextMenu : Component, ISupportInitialize
    {
        private ContextMenuStrip strip;

        public UIContextMenu() { Commands = new UICommandCollection(this); }

        public event CommandEventHandler CommandClick;
        public event CancelEventHandler Popup;

        public UICommandCollection Commands { get; }
        public UICommandManager CommandManager { get; set; }
        public string Key { get; set; }

        internal ContextMenuStrip Strip
        {
            get
            {
                if (strip == null)
                {
                    strip = new ContextMenuStrip();
                    strip.Opening += (s, e) =>
                    {
                        Popup?.Invoke(this, e);
                        if (e.Cancel) return;
                        CommandItems.Fill(strip.Items, Commands, CommandManager, this, true);
                        e.Cancel = strip.Items.Count == 0;
                    };
                }
                return strip;
            }
        }

        public void Show(Control control) => Show(control, control.PointToClient(Cursor.Position));
        public void Show(Control control, Point location)
        {
            // Fill first so the strip has items to show; Opening fills again with the same commands.
            CommandItems.Fill(Strip.Items, Commands, CommandManager, this, true);
            Strip.Show(control, location);
        }

        public void BeginInit() { }
        public void EndInit() { }

        internal void OnCommandClick(CommandEventArgs e) => CommandClick?.Invoke(this, e);
    }
}
