// Stand-in for Janus.Windows.UI.Dock (Janus WinForms Controls Suite): the panel manager, panels, panel groups
// (tiled side by side, stacked, or tabbed) and pagers, built on Panel; docking positions come from the panel info.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Janus.Windows.UI.CommandBars;

namespace Janus.Windows.UI.Dock
{
    public enum ActiveCaptionMode { Never, ActiveIfDocked, Always }
    public enum CaptionDoubleClickAction { Default, ToggleAutoHide, None }
    public enum PanelCaptionDisplayMode { Always, OnMouseOver }
    public enum PanelCaptionStyle { Office, Dark, Small, Custom, None, VerticalText }
    public enum PanelColors { CaptionLinear, Caption }
    public enum PanelDockStyle { Left, Right, Top, Bottom, Fill }
    // HorizontalTiles (0) stacks horizontal strips, VerticalTiles (1) puts vertical strips side by side: the designers cast the numbers.
    public enum PanelGroupStyle { HorizontalTiles, VerticalTiles, NotSet, Default, Tab, Tabbed, Document, ExplorerBar, Outlook2003, VerticalNoMargin }
    public enum PanelImageAlignment { Left, BelowCaption }
    public enum PanelInnerAreaStyle { None, ControlContainer, Custom, Office2007CustomText, UseFormatStyle, UseFormContainerBackground, UseTextBoxBackColor, Window }
    public enum PanelTextAlignment { Near, Center, Far }
    public enum PanelVisualStyle { Standard, Office2003, Office2007, Office2010, OfficeXP, TabGroupFloatingWindow, VS2005 }
    public enum PersistMode { PanelLayout, All }
    public enum ScrollMode { None, Automatic, Both, Horizontal, Vertical, Marquee }
    public enum TabDisplayMode { Tabs, Combo }

    public class PanelActionEventArgs : EventArgs
    {
        public PanelActionEventArgs(UIPanelBase panel) { Panel = panel; }
        public UIPanelBase Panel { get; }
    }

    public class GroupSelectedPanelChangedEventArgs : EventArgs
    {
        public GroupSelectedPanelChangedEventArgs(UIPanelGroup group, UIPanelBase selected) { Group = group; SelectedPanel = selected; }
        public UIPanelGroup Group { get; }
        public UIPanelBase SelectedPanel { get; }
    }

    public class GroupSelectedPanelChangingEventArgs : CancelEventArgs
    {
        public GroupSelectedPanelChangingEventArgs(UIPanelGroup group, UIPanelBase newPanel) { Group = group; NewSelectedPanel = newPanel; }
        public UIPanelGroup Group { get; }
        public UIPanelBase NewSelectedPanel { get; }
    }

    public class PanelPadding
    {
        public int Left { get; set; }
        public int Top { get; set; }
        public int Right { get; set; }
        public int Bottom { get; set; }
        public int All { get => Left == Top && Top == Right && Right == Bottom ? Left : -1; set { Left = Top = Right = Bottom = value; } }
    }

    public class PanelSettings
    {
        public ActiveCaptionMode ActiveCaptionMode { get; set; }
        public bool AutoHideButtonVisible { get; set; }
        public PanelCaptionStyle CaptionStyle { get; set; }
        public bool CaptionVisible { get; set; } = true;
        public PanelInnerAreaStyle InnerAreaStyle { get; set; }
        public UIFormatStyle CaptionFormatStyle { get; } = new UIFormatStyle();
        public UIFormatStyle DarkCaptionFormatStyle { get; } = new UIFormatStyle();
        public UITabStyles TabStateStyles { get; } = new UITabStyles();
    }

    public class UITabStyles
    {
        public UIFormatStyle FormatStyle { get; } = new UIFormatStyle();
    }

    public class UIPanelCollection : Collection<UIPanelBase>
    {
        private readonly object owner;
        internal UIPanelCollection(object owner) { this.owner = owner; }
        public UIPanelBase this[string name] => this.FirstOrDefault(p => p.Name == name);
        public void AddRange(UIPanelBase[] panels) { foreach (var p in panels) Add(p); }
        protected override void InsertItem(int index, UIPanelBase item)
        {
            // A derived form's designer adds the inherited panels again, or to another group: the panel is held once, at its new place.
            var old = IndexOf(item);
            if (old >= 0) { base.RemoveItem(old); index = Math.Min(index, Count); }
            else item.Owner?.Remove(item);
            base.InsertItem(index, item);
            item.Owner = this;
            if (owner is UIPanelGroup g) { g.Controls.Add(item); item.Manager = g.Manager; }
            if (owner is UIPanelManager m) item.Manager = m;
        }
        protected override void RemoveItem(int index) { if (owner is UIPanelGroup g) g.Controls.Remove(this[index]); this[index].Owner = null; base.RemoveItem(index); }
    }

    /// <summary>A panel or group; Closed hides it.</summary>
    public class UIPanelBase : Panel, ISupportInitialize
    {
        private bool closed;
        private UIPanelManager manager;

        public Guid Id { get; set; }
        public bool Closed
        {
            get => closed;
            set { if (closed == value) return; closed = value; base.Visible = !value; Manager?.OnPanelClosedChanged(this); }
        }
        /// <summary>Showing or hiding a panel opens or closes it, so its group lays out the others.</summary>
        public new bool Visible { get => !closed && base.Visible; set => Closed = !value; }
        public int ImageIndex { get; set; } = -1;
        public int LargeImageIndex { get; set; } = -1;
        public InheritableBoolean AllowResize { get; set; } = InheritableBoolean.Default;
        /// <summary>A panel's size limits: -1 in a dimension sets no limit there (Windows Forms' 0).</summary>
        public new Size MaximumSize { get => base.MaximumSize; set => base.MaximumSize = new Size(Math.Max(value.Width, 0), Math.Max(value.Height, 0)); }
        public new Size MinimumSize { get => base.MinimumSize; set => base.MinimumSize = new Size(Math.Max(value.Width, 0), Math.Max(value.Height, 0)); }
        public InheritableBoolean CaptionVisible { get; set; } = InheritableBoolean.Default;
        public InheritableBoolean CloseButtonVisible { get; set; } = InheritableBoolean.Default;
        public PanelCaptionStyle CaptionStyle { get; set; }
        public PanelInnerAreaStyle InnerAreaStyle { get; set; }
        public PanelTextAlignment InfoTextAlignment { get; set; }
        /// <summary>Width (in a side-by-side group) or height (stacked) the panel asks for; 0 = its size when first laid out.</summary>
        internal int TileSize { get; set; }
        /// <summary>The group's (or manager's) panel collection that holds the panel.</summary>
        internal UIPanelCollection Owner { get; set; }
        [Browsable(true)]
        public override string Text { get => base.Text; set { base.Text = value; Parent?.PerformLayout(); } }
        internal UIPanelManager Manager
        {
            get => manager;
            set { manager = value; if (this is UIPanelGroup g) foreach (var p in g.Panels) p.Manager = value; }
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class UIPanelInnerContainer : Panel { }

    public class UIPanel : UIPanelBase
    {
        private UIPanelInnerContainer inner;
        private readonly Label caption = new Label { Dock = DockStyle.Top, Height = 20, TextAlign = ContentAlignment.MiddleLeft, Font = new Font(Control.DefaultFont, FontStyle.Bold) };

        public UIPanel() { Controls.Add(caption); InnerContainer = new UIPanelInnerContainer(); }

        public UIPanelInnerContainer InnerContainer
        {
            get => inner;
            set
            {
                if (inner != null) Controls.Remove(inner);
                inner = value;
                if (value == null) return;
                value.Dock = DockStyle.Fill;
                Controls.Add(value);
                value.BringToFront();
            }
        }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            caption.Text = Text;
            caption.Visible = CaptionVisible == InheritableBoolean.True || (CaptionVisible == InheritableBoolean.Default && (Manager?.DefaultPanelSettings.CaptionVisible ?? true));
            base.OnLayout(levent);
        }
    }

    /// <summary>A group of panels: stacked (HorizontalTiles), side by side (VerticalTiles), one at a time with a tab strip,
    /// or one at a time above a stack of group headers (ExplorerBar, Outlook2003: the navigator).</summary>
    public class UIPanelGroup : UIPanelBase
    {
        private UIPanelBase selected;
        private readonly ToolStrip tabs = new ToolStrip { Dock = DockStyle.None, GripStyle = ToolStripGripStyle.Hidden, Visible = false };

        public UIPanelGroup() { Panels = new UIPanelCollection(this); }

        public UIPanelCollection Panels { get; }
        public PanelGroupStyle GroupStyle { get; set; }
        public bool StaticGroup { get; set; }
        public bool AllowPanelDrag { get; set; }
        public bool AutoHideTabDisplay { get; set; }
        public bool ShowOutlookNavigatorConfigureMenu { get; set; }
        public InheritableBoolean BorderPanel { get; set; } = InheritableBoolean.Default;
        public Color BorderPanelColor { get; set; }
        public PanelCaptionDisplayMode CaptionDisplayMode { get; set; }
        public CaptionDoubleClickAction CaptionDoubleClickAction { get; set; }
        public PanelImageAlignment ImageAlignment { get; set; }
        public Point FloatingLocation { get; set; }
        public TabDisplayMode TabDisplayMode { get; set; }

        private bool Navigator => GroupStyle == PanelGroupStyle.ExplorerBar || GroupStyle == PanelGroupStyle.Outlook2003;
        private bool Tabbed => GroupStyle == PanelGroupStyle.Tab || GroupStyle == PanelGroupStyle.Tabbed || GroupStyle == PanelGroupStyle.Document;

        public UIPanelBase SelectedPanel
        {
            get => selected ?? Panels.FirstOrDefault(p => !p.Closed);
            set
            {
                if (value == selected) return;
                var e = new GroupSelectedPanelChangingEventArgs(this, value);
                Manager?.OnGroupSelectedPanelChanging(e);
                if (e.Cancel) return;
                selected = value;
                PerformLayout();
                Manager?.OnGroupSelectedPanelChanged(new GroupSelectedPanelChangedEventArgs(this, value));
            }
        }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            var shown = Panels.Where(p => !p.Closed).ToList();
            var area = ClientRectangle;
            // A tabbed group whose panels the designer placed apart shows them tiled, as placed (the forms' items under their details).
            var apart = Tabbed && shown.Count > 1 && shown[1].Location != shown[0].Location;
            tabs.Visible = Tabbed && shown.Count > 1 && !apart;
            if (Tabbed && !apart)
            {
                // The tab strip joins the controls of tabbed groups only: callers walk a group's controls as its panels.
                if (tabs.Parent == null) Controls.Add(tabs);
                if (tabs.Visible)
                {
                    if (tabs.Items.Count != shown.Count || tabs.Items.Cast<ToolStripItem>().Select(i => i.Tag).Except(shown).Any()) FillTabs(shown);
                    foreach (ToolStripButton b in tabs.Items) b.Checked = b.Tag == SelectedPanel;
                    tabs.SetBounds(0, 0, area.Width, tabs.PreferredSize.Height);
                    area = new Rectangle(0, tabs.Height, area.Width, Math.Max(area.Height - tabs.Height, 0));
                }
                foreach (var p in shown) p.Bounds = area;
                SelectedPanel?.BringToFront();
                tabs.BringToFront();
                return;
            }
            if (Navigator)
            {
                // The group headers stack at the bottom; a header selects its panel, which alone shows above them.
                if (tabs.Parent == null) { tabs.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow; tabs.AutoSize = false; Controls.Add(tabs); }
                tabs.Visible = shown.Count > 0;
                if (tabs.Items.Count != shown.Count || tabs.Items.Cast<ToolStripItem>().Select(i => i.Tag).Except(shown).Any()) FillTabs(shown);
                foreach (ToolStripButton b in tabs.Items) { b.Checked = b.Tag == SelectedPanel; b.AutoSize = false; b.Margin = Padding.Empty; b.Size = new Size(area.Width - 4, 24); if (!b.Font.Bold) b.Font = new Font(Font, FontStyle.Bold); }
                var h = Math.Min(shown.Count * 24 + tabs.Padding.Vertical + 6, area.Height);
                tabs.SetBounds(0, area.Height - h, area.Width, h);
                area = new Rectangle(0, 0, area.Width, area.Height - h);
                foreach (var p in shown) { p.Bounds = area; ((Control)p).Visible = p == SelectedPanel; }
                return;
            }
            var across = apart ? shown[1].Left > shown[0].Left : GroupStyle == PanelGroupStyle.VerticalTiles || GroupStyle == PanelGroupStyle.VerticalNoMargin;
            foreach (var p in shown) if (p.TileSize <= 0) p.TileSize = across ? p.Width : p.Height;
            // A panel that may not be resized (AllowResize False) keeps its size; one whose share falls below its MinimumSize
            // keeps that minimum; the others share the rest by their tile sizes.
            Func<UIPanelBase, int> least = p => across ? p.MinimumSize.Width : p.MinimumSize.Height;
            var atLeast = new HashSet<UIPanelBase>();
            Func<UIPanelBase, bool> fixedSize = p => p.AllowResize == InheritableBoolean.False;
            Func<UIPanelBase, bool> shares = p => !fixedSize(p) && !atLeast.Contains(p);
            float total, space = across ? area.Width : area.Height, pos = 0, share, shared = 0;
            while (true)
            {
                total = Math.Max(shown.Where(shares).Sum(p => p.TileSize), 1);
                share = Math.Max(space - shown.Where(fixedSize).Sum(p => p.TileSize) - atLeast.Sum(least), 0);
                var small = shown.Where(shares).Where(p => share * p.TileSize / total < least(p)).ToList();
                if (small.Count == 0) break;
                atLeast.UnionWith(small);
            }
            var last = shown.LastOrDefault(shares);
            for (int i = 0; i < shown.Count; i++)
            {
                var p = shown[i];
                var size = fixedSize(p) ? Math.Min(p.TileSize, space - pos) : atLeast.Contains(p) ? least(p) : p == last ? share - shared : (float)Math.Round(share * p.TileSize / total);
                if (shares(p)) shared += size;
                p.Bounds = across ? new Rectangle((int)pos, 0, (int)size, area.Height) : new Rectangle(0, (int)pos, area.Width, (int)size);
                pos += size;
            }
        }

        private void FillTabs(List<UIPanelBase> shown)
        {
            tabs.Items.Clear();
            foreach (var p in shown)
            {
                var b = new ToolStripButton(p.Text) { Tag = p };
                b.Click += (s, e) => SelectedPanel = (UIPanelBase)((ToolStripItem)s).Tag;
                tabs.Items.Add(b);
            }
        }

    }

    /// <summary>Fills its area with the child control, not smaller than MinSize; scrolls when the area is smaller.</summary>
    public class UIPager : Panel
    {
        private Control child;
        private Size minSize;
        public UIPager() { AutoScroll = true; }
        public Control ChildControl
        {
            get => child;
            set { if (child != null) Controls.Remove(child); child = value; if (value != null) { value.Dock = DockStyle.None; Controls.Add(value); } PerformLayout(); }
        }
        public Size MinSize { get => minSize; set { minSize = value; AutoScrollMinSize = value; PerformLayout(); } }
        public ScrollMode ScrollMode { get; set; }

        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            if (child == null) return;
            var area = ClientSize;
            child.SetBounds(AutoScrollPosition.X, AutoScrollPosition.Y, Math.Max(area.Width, minSize.Width), Math.Max(area.Height, minSize.Height));
        }
    }

    /// <summary>Places the form's panels by the designer's panel info and raises the panel events.</summary>
    public class UIPanelManager : Component, ISupportInitialize
    {
        public UIPanelManager() { Panels = new UIPanelCollection(this); }
        public UIPanelManager(IContainer container) : this() { container?.Add(this); }

        public event EventHandler CurrentLayoutChanged;
        public event EventHandler<GroupSelectedPanelChangedEventArgs> GroupSelectedPanelChanged;
        public event EventHandler<GroupSelectedPanelChangingEventArgs> GroupSelectedPanelChanging;
        public event EventHandler<PanelActionEventArgs> PanelClosedChanged;

        public UIPanelCollection Panels { get; }
        public Control ContainerControl { get; set; }
        public ImageList ImageList { get; set; }
        public ImageList LargeImageList { get; set; }
        public PanelVisualStyle VisualStyle { get; set; }
        public string SettingsKey { get; set; }
        public PanelSettings DefaultPanelSettings { get; } = new PanelSettings();
        public PanelPadding PanelPadding { get; } = new PanelPadding();

        public Color GetDefaultColor(PanelColors color) => color == PanelColors.Caption || color == PanelColors.CaptionLinear ? SystemColors.ActiveCaption : SystemColors.Control;

        public void BeginInit() { }
        public void EndInit() { }
        public void BeginPanelInfo() { }
        public void EndPanelInfo() { foreach (var p in Panels) p.PerformLayout(); }

        private UIPanelBase Find(Guid id) => Find(Panels, id);
        private static UIPanelBase Find(IEnumerable<UIPanelBase> panels, Guid id)
        {
            foreach (var p in panels)
            {
                if (p.Id == id) return p;
                if (p is UIPanelGroup g && Find(g.Panels, id) is UIPanelBase found) return found;
            }
            return null;
        }

        private static DockStyle ToDock(PanelDockStyle d) =>
            d == PanelDockStyle.Left ? DockStyle.Left : d == PanelDockStyle.Right ? DockStyle.Right : d == PanelDockStyle.Top ? DockStyle.Top : d == PanelDockStyle.Bottom ? DockStyle.Bottom : DockStyle.Fill;

        private void Dock(Guid id, PanelDockStyle dock, Size size, bool visible)
        {
            var p = Find(id);
            if (p == null) return;
            p.Size = size;
            p.Dock = ToDock(dock);
            // The panel info's flag is no Closed state: a panel the designer closed (a small form's User Fields) stays closed.
            if (!visible) p.Closed = true;
            if (p.Parent == null && ContainerControl != null) ContainerControl.Controls.Add(p);
            // The filling panel takes the room the edge panels leave: it is docked last, so it goes in front.
            if (p.Dock == DockStyle.Fill) p.BringToFront();
            if (ContainerControl != null) { ContainerControl.Layout -= FitToContainer; ContainerControl.Layout += FitToContainer; }
        }

        /// <summary>A panel docked to a side is no wider than its container: a form made smaller than its design
        /// (New Attachment) keeps its panel in view, not past its left edge.</summary>
        private void FitToContainer(object sender, LayoutEventArgs e)
        {
            var room = ContainerControl.DisplayRectangle.Width - ContainerControl.Padding.Horizontal;
            if (room <= 0) return;
            foreach (var p in Panels) if ((p.Dock == DockStyle.Left || p.Dock == DockStyle.Right) && p.Width > room) p.Width = room;
        }

        public void AddDockPanelInfo(Guid id, PanelGroupStyle groupStyle, PanelDockStyle dock, bool visible, Size size, bool staticGroup)
        {
            if (Find(id) is UIPanelGroup g) g.GroupStyle = groupStyle;
            Dock(id, dock, size, visible);
        }

        public void AddDockPanelInfo(Guid id, PanelDockStyle dock, Size size, bool visible) => Dock(id, dock, size, visible);

        public void AddDockPanelInfo(Guid id, Guid parentId, PanelGroupStyle groupStyle, bool visible, int size, bool staticGroup)
        {
            if (Find(id) is UIPanelGroup g) g.GroupStyle = groupStyle;
            AddDockPanelInfo(id, parentId, size, visible);
        }

        public void AddDockPanelInfo(Guid id, Guid parentId, int size, bool visible)
        {
            var p = Find(id);
            if (p == null) return;
            p.TileSize = size;
            if (!visible) p.Closed = true;
        }

        public void AddFloatingPanelInfo(Guid id, PanelGroupStyle groupStyle, bool visible, Point location, Size size, bool staticGroup) { }
        public void AddFloatingPanelInfo(Guid id, Guid parentId, int size, bool visible) { }
        public void AddFloatingPanelInfo(Guid id, Point location, Size size, bool visible) { }

        /// <summary>Writes each panel's id, closed state and size.</summary>
        public void SaveLayoutFile(Stream stream) => SaveLayoutFile(stream, PersistMode.PanelLayout);
        public void SaveLayoutFile(Stream stream, PersistMode mode)
        {
            var w = new StreamWriter(stream);
            foreach (var p in All(Panels)) w.WriteLine($"{p.Id}|{p.Closed}|{p.Width}|{p.Height}|{p.TileSize}");
            w.Flush();
        }

        public void LoadLayoutFile(Stream stream)
        {
            var r = new StreamReader(stream);
            string line;
            while ((line = r.ReadLine()) != null)
            {
                var f = line.Split('|');
                if (f.Length != 5 || !Guid.TryParse(f[0], out var id) || !(Find(id) is UIPanelBase p)) continue;
                p.Closed = bool.Parse(f[1]);
                if (p.Dock == DockStyle.Left || p.Dock == DockStyle.Right) p.Width = int.Parse(f[2]);
                if (p.Dock == DockStyle.Top || p.Dock == DockStyle.Bottom) p.Height = int.Parse(f[3]);
                p.TileSize = int.Parse(f[4]);
                p.Parent?.PerformLayout();
            }
            CurrentLayoutChanged?.Invoke(this, EventArgs.Empty);
        }

        private static IEnumerable<UIPanelBase> All(IEnumerable<UIPanelBase> panels) =>
            panels.SelectMany(p => new[] { p }.Concat(p is UIPanelGroup g ? All(g.Panels) : Enumerable.Empty<UIPanelBase>()));

        internal void OnPanelClosedChanged(UIPanelBase p) { p.Parent?.PerformLayout(); PanelClosedChanged?.Invoke(this, new PanelActionEventArgs(p)); }
        internal void OnGroupSelectedPanelChanged(GroupSelectedPanelChangedEventArgs e) => GroupSelectedPanelChanged?.Invoke(this, e);
        internal void OnGroupSelectedPanelChanging(GroupSelectedPanelChangingEventArgs e) => GroupSelectedPanelChanging?.Invoke(this, e);
    }
}
