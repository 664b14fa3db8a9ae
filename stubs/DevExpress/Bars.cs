// Stand-in for DevExpress.XtraBars (bar items, bars, dock control), XtraBars.Ribbon and XtraBars.Alerter
// (DevExpress 13.2): the ribbon shows its pages as a menu strip, each page's groups' items as its menu items;
// an item honours Caption/Enabled/Visibility and raises ItemClick with itself. The alert control shows a
// small window that closes after AutoFormDelay.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraBars
{
    public enum BarItemVisibility { Always, Never, OnlyInCustomizing, OnlyInRuntime }
    public enum BarDockStyle { None, Left, Top, Right, Bottom, Standalone }

    public class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item, BarItemLink link) { Item = item; Link = link; }
        public BarItem Item { get; }
        public BarItemLink Link { get; }
    }
    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    public class BarItemLink
    {
        internal BarItemLink(BarItem item) { Item = item; }
        public BarItem Item { get; }
    }

    public class BarItemLinkCollection : List<BarItemLink>
    {
        public BarItemLink Add(BarItem item) { var l = new BarItemLink(item); Add(l); return l; }
    }

    public class BarItem : Component
    {
        private string _caption = "";
        private bool _enabled = true;
        private BarItemVisibility _visibility;
        private readonly List<ToolStripItem> _shown = new List<ToolStripItem>();

        public int Id { get; set; }
        public string Name { get; set; }
        public object Tag { get; set; }
        public Image Glyph { get; set; }
        public Image LargeGlyph { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public string Caption { get => _caption; set { _caption = value ?? ""; Sync(); } }
        public bool Enabled { get => _enabled; set { _enabled = value; Sync(); } }
        public BarItemVisibility Visibility { get => _visibility; set { _visibility = value; Sync(); } }

        public event ItemClickEventHandler ItemClick;
        internal event ItemClickEventHandler ClickedForOwner;

        public void PerformClick() => OnClick(null);

        protected virtual void OnClick(BarItemLink link)
        {
            var e = new ItemClickEventArgs(this, link);
            ItemClick?.Invoke(this, e);
            ClickedForOwner?.Invoke(this, e);
        }

        internal virtual ToolStripItem CreateStripItem(BarItemLink link)
        {
            var t = new ToolStripMenuItem(DisplayCaption, Glyph);
            t.Click += (s, e) => OnClick(link);
            _shown.Add(t);
            t.Disposed += (s, e) => _shown.Remove(t);
            Sync();
            return t;
        }

        protected virtual string DisplayCaption => string.IsNullOrEmpty(_caption) ? (Name ?? GetType().Name) : _caption;

        private void Sync()
        {
            foreach (var t in _shown) { t.Text = DisplayCaption; t.Enabled = _enabled; t.Visible = _visibility != BarItemVisibility.Never; }
        }
    }

    public class BarButtonItem : BarItem
    {
    }

    public class BarEditItem : BarItem
    {
        private object _value;
        public RepositoryItem Edit { get; set; }
        public int Width { get; set; }
        public object EditValue { get => _value; set { _value = value; EditValueChanged?.Invoke(this, EventArgs.Empty); } }
        public event EventHandler EditValueChanged;
    }

    // A group of items shown one after another.
    public class BarButtonGroup : BarItem
    {
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection();

        internal override ToolStripItem CreateStripItem(BarItemLink link)
        {
            var t = new ToolStripMenuItem(DisplayCaption);
            foreach (var l in ItemLinks) t.DropDownItems.Add(l.Item.CreateStripItem(l));
            return t;
        }

        protected override string DisplayCaption => string.IsNullOrEmpty(Caption) ? string.Join(" ", ItemLinks.Select(l => l.Item.Caption).Where(c => !string.IsNullOrEmpty(c))) : Caption;
    }

    public class Bar : Component
    {
        public string BarName { get; set; }
        public string Text { get; set; }
        public int DockCol { get; set; }
        public int DockRow { get; set; }
        public BarDockStyle DockStyle { get; set; }
        public Point FloatLocation { get; set; }
        public StandaloneBarDockControl StandaloneBarDockControl { get; set; }
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection();
    }

    public class StandaloneBarDockControl : Panel { }
}

namespace DevExpress.XtraBars.Ribbon
{
    public enum RibbonControlStyle { Default, Office2007, Office2010, MacOffice, Office2013 }
    public enum RibbonMdiMergeStyle { OnlyWhenMaximized, Always, Never }
    public enum RibbonQuickAccessToolbarLocation { Default, Above, Below, Hidden }

    public class RibbonPageGroup : Component
    {
        public string Name { get; set; }
        public string Text { get; set; }
        public bool Visible { get; set; } = true;
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection();
    }

    public class RibbonPageGroupCollection : List<RibbonPageGroup> { }

    public class RibbonPage : Component
    {
        public string Name { get; set; }
        public string Text { get; set; }
        public bool Visible { get; set; } = true;
        public RibbonPageGroupCollection Groups { get; } = new RibbonPageGroupCollection();
    }

    public class RibbonPageCollection : List<RibbonPage> { }
    public class RibbonBarItemCollection : List<BarItem> { }

    public class RibbonQuickAccessToolbar
    {
        public bool ShowCustomizeItem { get; set; } = true;
    }

    // Shows each page as a menu of its groups' items (groups separated); rebuilt on EndInit and handle creation.
    public class RibbonControl : Control, ISupportInitialize, Utils.Menu.IDXMenuManager
    {
        private readonly MenuStrip _strip = new MenuStrip { Dock = DockStyle.Fill };

        public RibbonControl() { Controls.Add(_strip); Dock = DockStyle.Top; }

        public RibbonBarItemCollection Items { get; } = new RibbonBarItemCollection();
        public RibbonPageCollection Pages { get; } = new RibbonPageCollection();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public BarButtonItem ExpandCollapseItem { get; } = new BarButtonItem();
        public RibbonQuickAccessToolbar Toolbar { get; } = new RibbonQuickAccessToolbar();
        public bool AllowMinimizeRibbon { get; set; } = true;
        public int ApplicationButtonAnimationLength { get; set; }
        public int MaxItemId { get; set; }
        public RibbonMdiMergeStyle MdiMergeStyle { get; set; }
        public RibbonControlStyle RibbonStyle { get; set; }
        public DefaultBoolean ShowApplicationButton { get; set; }
        public bool ShowCategoryInCaption { get; set; } = true;
        public DefaultBoolean ShowExpandCollapseButton { get; set; }
        public DefaultBoolean ShowFullScreenButton { get; set; }
        public bool ShowToolbarCustomizeItem { get; set; } = true;
        public RibbonQuickAccessToolbarLocation ToolbarLocation { get; set; }

        public event ItemClickEventHandler ItemClick;

        public void BeginInit() { }
        public void EndInit() => Rebuild();
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); Rebuild(); }

        protected override void SetBoundsCore(int x, int y, int width, int height, BoundsSpecified specified)
            => base.SetBoundsCore(x, y, width, _strip.PreferredSize.Height, specified);

        private void Rebuild()
        {
            foreach (var i in Items) { i.ClickedForOwner -= OnItemClicked; i.ClickedForOwner += OnItemClicked; }
            _strip.Items.Clear();
            foreach (var page in Pages.Where(p => p.Visible))
            {
                var m = new ToolStripMenuItem(page.Text);
                foreach (var g in page.Groups.Where(g => g.Visible))
                {
                    if (m.DropDownItems.Count > 0) m.DropDownItems.Add(new ToolStripSeparator());
                    foreach (var l in g.ItemLinks) m.DropDownItems.Add(l.Item.CreateStripItem(l));
                }
                _strip.Items.Add(m);
            }
            Height = _strip.PreferredSize.Height;
        }

        private void OnItemClicked(object sender, ItemClickEventArgs e) => ItemClick?.Invoke(this, e);
    }
}

namespace DevExpress.XtraBars.Alerter
{
    public class AlertInfo
    {
        public AlertInfo(string caption, string text) { Caption = caption; Text = text; }
        public string Caption { get; set; }
        public string Text { get; set; }
        public Image Image { get; set; }
    }

    public class AlertControl : Component
    {
        public AlertControl() { }
        public AlertControl(IContainer container) { container?.Add(this); }
        public bool AllowHotTrack { get; set; } = true;
        public int AutoFormDelay { get; set; } = 7000;

        // A small borderless window at the owner's lower right corner that closes itself after AutoFormDelay.
        public void Show(Form owner, AlertInfo info)
        {
            var f = new Form { FormBorderStyle = FormBorderStyle.FixedToolWindow, ShowInTaskbar = false, TopMost = true, Text = info.Caption, Size = new Size(300, 100), StartPosition = FormStartPosition.Manual };
            var text = new Label { Dock = DockStyle.Fill, Text = info.Text, Padding = new Padding(4) };
            f.Controls.Add(text);
            if (info.Image != null) f.Controls.Add(new PictureBox { Dock = DockStyle.Left, Image = info.Image, Width = info.Image.Width + 8, SizeMode = PictureBoxSizeMode.CenterImage });
            var area = owner != null ? owner.Bounds : Screen.PrimaryScreen.WorkingArea;
            f.Location = new Point(area.Right - f.Width - 8, area.Bottom - f.Height - 8);
            var timer = new Timer { Interval = Math.Max(1, AutoFormDelay) };
            timer.Tick += (s, e) => { timer.Dispose(); f.Close(); };
            f.FormClosed += (s, e) => { timer.Dispose(); f.Dispose(); };
            f.Show(owner);
            timer.Start();
        }
    }
}
