// Stand-in for Janus.Windows.UI.StatusBar (Janus WinForms Controls Suite): a status bar of keyed text and
// progress-bar panels, shown as a StatusStrip.
using System;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Janus.Windows.UI.StatusBar
{
    public enum StatusBarPanelType { Text, ProgressBar, Control }

    public class UIStatusBarPanel
    {
        private ToolStripItem item;
        private StatusBarPanelType panelType;
        private string text, toolTipText;
        private int imageIndex = -1, progress, width = 100;
        private bool visible = true;

        internal UIStatusBar Owner { get; set; }
        public string Key { get; set; }
        public StatusBarPanelAutoSize AutoSize { get; set; }
        public Color BorderColor { get; set; }
        public int MinWidth { get; set; }
        public StatusBarPanelType PanelType { get => panelType; set { panelType = value; item = null; Owner?.Rebuild(); } }
        public string Text { get => text; set { text = value; Refresh(); } }
        public string ToolTipText { get => toolTipText; set { toolTipText = value; Refresh(); } }
        public int ImageIndex { get => imageIndex; set { imageIndex = value; Refresh(); } }
        public int ProgressBarValue { get => progress; set { progress = value; Refresh(); } }
        public int Width { get => width; set { width = value; Refresh(); } }
        public bool Visible { get => visible; set { visible = value; Refresh(); } }

        internal ToolStripItem Item
        {
            get
            {
                if (item == null)
                {
                    item = panelType == StatusBarPanelType.ProgressBar ? (ToolStripItem)new ToolStripProgressBar() : new ToolStripStatusLabel { TextAlign = ContentAlignment.MiddleLeft };
                    item.Tag = this;
                    Refresh();
                }
                return item;
            }
        }

        internal void Refresh()
        {
            if (item == null) return;
            item.Text = text;
            item.ToolTipText = toolTipText;
            item.Available = visible;
            item.AutoSize = AutoSize != StatusBarPanelAutoSize.None;
            if (!item.AutoSize) item.Width = width;
            if (item is ToolStripStatusLabel label)
            {
                label.Spring = AutoSize == StatusBarPanelAutoSize.Spring;
                var images = Owner?.ImageList;
                label.Image = images != null && imageIndex >= 0 && imageIndex < images.Images.Count ? images.Images[imageIndex] : null;
            }
            if (item is ToolStripProgressBar bar) bar.Value = Math.Max(bar.Minimum, Math.Min(bar.Maximum, progress));
        }
    }

    public class UIStatusBarPanelCollection : Collection<UIStatusBarPanel>
    {
        private readonly UIStatusBar bar;
        internal UIStatusBarPanelCollection(UIStatusBar bar) { this.bar = bar; }
        public UIStatusBarPanel this[string key] => this.FirstOrDefault(p => p.Key == key);
        public void AddRange(UIStatusBarPanel[] panels) { foreach (var p in panels) Add(p); }
        protected override void InsertItem(int index, UIStatusBarPanel item) { base.InsertItem(index, item); item.Owner = bar; bar.Rebuild(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); bar.Rebuild(); }
        protected override void ClearItems() { base.ClearItems(); bar.Rebuild(); }
    }

    public class UIStatusBar : StatusStrip
    {
        private ImageList imageList;
        public UIStatusBar() { Panels = new UIStatusBarPanelCollection(this); ShowItemToolTips = true; }
        public UIStatusBarPanelCollection Panels { get; }
        public new ImageList ImageList { get => imageList; set { imageList = value; Rebuild(); } }
        public VisualStyle VisualStyle { get; set; }

        /// <summary>The panel under the mouse pointer.</summary>
        public UIStatusBarPanel GetPanelAt() => GetPanelAt(PointToClient(Cursor.Position));
        public UIStatusBarPanel GetPanelAt(Point point) => GetItemAt(point)?.Tag as UIStatusBarPanel;

        internal void Rebuild()
        {
            Items.Clear();
            foreach (var p in Panels) { Items.Add(p.Item); p.Refresh(); }
        }
    }
}
