// Stand-in for Janus.Windows.UI.Tab (Janus WinForms Controls Suite): a tab control whose pages have keys and can be
// hidden (TabVisible) while staying in TabPages; shown by a TabControl.
using System;
using System.Collections.ObjectModel;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using Janus.Windows.UI.CommandBars;

namespace Janus.Windows.UI.Tab
{
    public enum TabVisualStyle { Standard, Office2003, OfficeXP, VS2005, Office2007, OutlookApp2003, Office2010 }

    public class TabEventArgs : EventArgs
    {
        public TabEventArgs(UITabPage page) { Page = page; }
        public UITabPage Page { get; }
    }

    public delegate void TabEventHandler(object sender, TabEventArgs e);

    public class UITabStateStyles
    {
        public UIFormatStyle FormatStyle { get; } = new UIFormatStyle();
        public UIFormatStyle SelectedFormatStyle { get; } = new UIFormatStyle();
    }

    public class UITabPage : TabPage
    {
        private bool tabVisible = true;
        internal UITab Tab { get; set; }
        public string Key { get; set; }
        public UITabStateStyles StateStyles { get; } = new UITabStateStyles();
        public bool TabVisible { get => tabVisible; set { tabVisible = value; Tab?.SyncPages(); } }
        /// <summary>Position in the owning tab's TabPages; setting it moves the page.</summary>
        public int Index
        {
            get => Tab?.TabPages.IndexOf(this) ?? -1;
            set { var tab = Tab; if (tab == null) return; tab.TabPages.Remove(this); tab.TabPages.Insert(Math.Min(value, tab.TabPages.Count), this); }
        }
        public new int ImageIndex { get => base.ImageIndex; set => base.ImageIndex = value; }
    }

    public class UITabPageCollection : Collection<UITabPage>
    {
        private readonly UITab tab;
        internal UITabPageCollection(UITab tab) { this.tab = tab; }
        public UITabPage this[string key] => this.FirstOrDefault(p => p.Key == key);
        public bool Contains(string key) => this[key] != null;
        public void AddRange(UITabPage[] pages) { foreach (var p in pages) Add(p); }
        protected override void InsertItem(int index, UITabPage item) { base.InsertItem(index, item); item.Tab = tab; tab.SyncPages(); }
        protected override void RemoveItem(int index) { this[index].Tab = null; base.RemoveItem(index); tab.SyncPages(); }
        protected override void ClearItems() { foreach (var p in this) p.Tab = null; base.ClearItems(); tab.SyncPages(); }
    }

    public class UITab : TabControl, System.ComponentModel.ISupportInitialize
    {
        private bool syncing;
        private UITabPage lastSelected;

        public UITab() { TabPages = new UITabPageCollection(this); }

        public event TabEventHandler SelectedTabChanged;
        /// <summary>Declared for the callers; the stand-in loads no tab layouts, so it is never raised.</summary>
        public event EventHandler LayoutLoad;

        public new UITabPageCollection TabPages { get; }
        public new UITabPage SelectedTab { get => base.SelectedTab as UITabPage; set => base.SelectedTab = value; }
        private bool showTabs = true;
        /// <summary>False hides the tab strip (pages are then switched in code).</summary>
        public bool ShowTabs
        {
            get => showTabs;
            set
            {
                showTabs = value;
                Appearance = value ? TabAppearance.Normal : TabAppearance.FlatButtons;
                SizeMode = value ? TabSizeMode.Normal : TabSizeMode.Fixed;
                ItemSize = value ? new System.Drawing.Size(58, 18) : new System.Drawing.Size(0, 1);
            }
        }
        public bool ShowCloseButton { get; set; }
        public bool FocusOnClick { get; set; }
        public UITabPage InputFocusTab { get; set; }
        public new bool Multiline { get => base.Multiline; set => base.Multiline = value; }
        public bool MultiLine { get => base.Multiline; set => base.Multiline = value; }
        public string SettingsKey { get; set; }
        public TabVisualStyle VisualStyle { get; set; }
        public UITabStateStyles TabsStateStyles { get; } = new UITabStateStyles();
        public UIFormatStyle TabStripFormatStyle { get; } = new UIFormatStyle();

        /// <summary>Shows the pages whose TabVisible is set, in TabPages order.</summary>
        internal void SyncPages()
        {
            var visible = TabPages.Where(p => p.TabVisible).ToArray();
            if (base.TabPages.Cast<TabPage>().SequenceEqual(visible)) return;
            var selected = SelectedTab;
            syncing = true;
            SuspendLayout();
            // As the real tab does, only the pages shown or hidden come or go; the others, and the focus in the current
            // one, stay (Mono's TabControl fails when the focused current page is dropped). A hidden current page gives
            // the selection to the first page shown.
            var first = base.TabPages.Cast<TabPage>().FirstOrDefault(p => visible.Contains(p));
            if (selected != null && !visible.Contains(selected) && first != null) base.SelectedTab = first;
            foreach (var p in base.TabPages.Cast<TabPage>().Except(visible).ToArray()) base.TabPages.Remove(p);
            for (int i = 0; i < visible.Length; i++) if (base.TabPages.IndexOf(visible[i]) != i) base.TabPages.Insert(i, visible[i]);
            if (selected != null && visible.Contains(selected)) base.SelectedTab = selected;
            ResumeLayout();
            syncing = false;
            RaiseIfChanged();
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            if (!syncing) RaiseIfChanged();
        }

        private void RaiseIfChanged()
        {
            if (initializing || SelectedTab == lastSelected) return;
            lastSelected = SelectedTab;
            SelectedTabChanged?.Invoke(this, new TabEventArgs(lastSelected));
        }

        /// <summary>Writes Janus's tab layout file: UITabLayoutFile/TabPages, one element per page in order with its ID and TabVisible.</summary>
        public void SaveLayoutFile(Stream stream)
        {
            new System.Xml.Linq.XElement("UITabLayoutFile", new System.Xml.Linq.XElement("TabPages", TabPages.Select(p =>
                new System.Xml.Linq.XElement("TabPage", new System.Xml.Linq.XAttribute("ID", p.Key ?? ""), new System.Xml.Linq.XElement("TabVisible", p.TabVisible.ToString()))))).Save(stream);
        }

        // Between BeginInit and EndInit (the designer's InitializeComponent, before the pages have their keys) the
        // real tab raises no SelectedTabChanged; the page selected then counts as the current one.
        private bool initializing;
        public void BeginInit() { initializing = true; }
        public void EndInit() { initializing = false; lastSelected = SelectedTab; }
    }
}
