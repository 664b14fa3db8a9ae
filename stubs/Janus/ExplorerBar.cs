// Stand-in for Janus.Windows.ExplorerBar (Janus WinForms Controls Suite): a side bar of captioned groups holding
// a container control or clickable items, stacked in a scrolling panel.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Janus.Windows.ExplorerBar
{
    public enum BackgroundThemeStyle { Default, None, Light }
    public enum BorderStyle { None, Flat, Sunken }
    public enum VisualStyle { Standard, Office2003, Office2007, Office2010, VS2005 }
    public enum WashMode { Off, UseWashColor, UseAlpha }

    public class ItemEventArgs : EventArgs
    {
        public ItemEventArgs(ExplorerBarItem item) { Item = item; }
        public ExplorerBarItem Item { get; }
    }

    public delegate void ItemEventHandler(object sender, ItemEventArgs e);

    public class BackgroundFormatStyle { public BackgroundThemeStyle BackgroundThemeStyle { get; set; } }

    public class WatermarkImage
    {
        public Image Image { get; set; }
        public int Alpha { get; set; }
        public Size Size { get; set; }
        public WashMode WashMode { get; set; }
    }

    public class ExplorerBarItem
    {
        public string Key { get; set; }
        public string Text { get; set; }
        public int ImageIndex { get; set; } = -1;
        public ExplorerBarGroup Group { get; internal set; }
        internal LinkLabel Link { get; set; }
    }

    public class ExplorerBarItemCollection : List<ExplorerBarItem>
    {
        private readonly ExplorerBarGroup group;
        internal ExplorerBarItemCollection(ExplorerBarGroup group) { this.group = group; }
        public ExplorerBarItem this[string key] => Find(i => i.Key == key);
        public new void AddRange(IEnumerable<ExplorerBarItem> items) { foreach (var i in items) Add(i); }
        public new void Add(ExplorerBarItem item) { item.Group = group; base.Add(item); }
    }

    public class ExplorerBarGroup
    {
        public ExplorerBarGroup() { Items = new ExplorerBarItemCollection(this); }
        public string Key { get; set; }
        public string Text { get; set; }
        public int ImageIndex { get; set; } = -1;
        public bool Container { get; set; }
        public Control ContainerControl { get; set; }
        public int ContainerHeight { get; set; } = 100;
        public bool Expandable { get; set; } = true;
        public bool ShowGroupCaption { get; set; } = true;
        public bool SpecialGroup { get; set; }
        private bool enabled = true;
        /// <summary>Enables or disables the group's container at once.</summary>
        public bool Enabled { get => enabled; set { enabled = value; if (ContainerControl != null) ContainerControl.Enabled = value; } }
        public bool Visible { get; set; } = true;
        public ExplorerBarItemCollection Items { get; }
        internal Label Caption { get; set; }
    }

    public class ExplorerBarGroupCollection : List<ExplorerBarGroup>
    {
        public ExplorerBarGroup this[string key] => Find(g => g.Key == key);
    }

    public class ExplorerBarContainerControl : Panel
    {
        /// <summary>The group whose container this is.</summary>
        public ExplorerBarGroup Group => (Parent as ExplorerBar)?.Groups.FirstOrDefault(g => g.ContainerControl == this);
    }

    public class ExplorerBar : Panel, ISupportInitialize
    {
        public ExplorerBar() { AutoScroll = true; }

        public event ItemEventHandler ItemClick;

        public ExplorerBarGroupCollection Groups { get; } = new ExplorerBarGroupCollection();
        public BackgroundFormatStyle BackgroundFormatStyle { get; } = new BackgroundFormatStyle();
        public BackgroundThemeStyle BackgroundThemeStyle { get; set; }
        public new BorderStyle BorderStyle { get; set; }
        public int GroupSeparation { get; set; } = 10;
        public int Columns { get; set; } = 1;
        public ImageList ImageList { get; set; }
        public VisualStyle VisualStyle { get; set; }
        public WatermarkImage WatermarkImage { get; } = new WatermarkImage();

        public void BeginInit() { }
        public void EndInit() { PerformLayout(); }

        /// <summary>Stacks each group's caption and its container or item links.</summary>
        protected override void OnLayout(LayoutEventArgs levent)
        {
            base.OnLayout(levent);
            int y = AutoScrollPosition.Y + 4, width = ClientSize.Width - 8;
            foreach (var g in Groups.Where(g => g.Visible))
            {
                if (g.ShowGroupCaption)
                {
                    if (g.Caption == null) { g.Caption = new Label { Font = new Font(Font, FontStyle.Bold), BackColor = SystemColors.InactiveCaption }; Controls.Add(g.Caption); }
                    g.Caption.Text = g.Text;
                    g.Caption.SetBounds(4, y, width, 20);
                    y += 22;
                }
                if (g.Container && g.ContainerControl != null)
                {
                    if (g.ContainerControl.Parent != this) Controls.Add(g.ContainerControl);
                    g.ContainerControl.SetBounds(4, y, width, g.ContainerHeight);
                    g.ContainerControl.Enabled = g.Enabled;
                    y += g.ContainerHeight;
                }
                foreach (var item in g.Items)
                {
                    if (item.Link == null)
                    {
                        var it = item;
                        item.Link = new LinkLabel { AutoSize = false };
                        item.Link.LinkClicked += (s, e) => ItemClick?.Invoke(this, new ItemEventArgs(it));
                        Controls.Add(item.Link);
                    }
                    item.Link.Text = item.Text;
                    item.Link.SetBounds(12, y, width - 8, 18);
                    y += 20;
                }
                y += GroupSeparation;
            }
        }
    }
}
