using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace WellaBex.WinControls.Skins.JanusSkins.Code
{
    /// <summary>
    /// Shows icons with their captions to choose one from; the selection is valid once an icon is chosen.
    /// </summary>
    public class SelectIcon : UserControl, ISelectIcon
    {
        private static readonly Size IconSize = new Size(48, 48);
        private readonly IContainer components = new Container();
        private readonly ListView lvIcons = new ListView();
        private readonly ImageList imlIcons;

        public SelectIcon()
        {
            imlIcons = new ImageList(components) { ImageSize = IconSize, ColorDepth = ColorDepth.Depth32Bit };
            lvIcons.Dock = DockStyle.Fill;
            lvIcons.View = View.LargeIcon;
            lvIcons.MultiSelect = false;
            lvIcons.HideSelection = false;
            lvIcons.ShowItemToolTips = true;
            lvIcons.LargeImageList = imlIcons;
            lvIcons.SelectedIndexChanged += lvIcons_SelectedIndexChanged;
            lvIcons.ItemActivate += lvIcons_ItemActivate;
            Controls.Add(lvIcons);
        }

        public Control Skin
        {
            get { return this; }
        }

        public IContainer SkinContainer
        {
            get { return components; }
        }

        public void ShowReports(IEnumerable<IIconProvider> icons)
        {
            lvIcons.BeginUpdate();
            try
            {
                lvIcons.Items.Clear();
                imlIcons.Images.Clear();
                foreach (IIconProvider icon in icons)
                {
                    Image image = icon.GetIcon(IconSize);
                    int imageIndex = -1;
                    if (image != null)
                    {
                        imlIcons.Images.Add(image);
                        imageIndex = imlIcons.Images.Count - 1;
                    }
                    ListViewItem item = new ListViewItem(icon.Caption, imageIndex) { Tag = icon, ToolTipText = icon.Description };
                    lvIcons.Items.Add(item);
                }
            }
            finally
            {
                lvIcons.EndUpdate();
            }
            OnSelectionChanged();
        }

        /// <summary>
        /// Id of the chosen icon, null when none is chosen.
        /// </summary>
        public string SelectedId
        {
            get
            {
                IIconProvider icon = SelectedProvider;
                return icon == null ? null : icon.Id;
            }
        }

        public bool IsValid
        {
            get { return SelectedProvider != null; }
        }

        public bool SupportsSelectionChangedEvent
        {
            get { return true; }
        }

        public event EventHandler SelectionChanged;

        private IIconProvider SelectedProvider
        {
            get { return lvIcons.SelectedItems.Count == 0 ? null : (IIconProvider)lvIcons.SelectedItems[0].Tag; }
        }

        private void OnSelectionChanged()
        {
            EventHandler handler = SelectionChanged;
            if (handler != null)
                handler(this, EventArgs.Empty);
        }

        private void lvIcons_SelectedIndexChanged(object sender, EventArgs e)
        {
            OnSelectionChanged();
        }

        /// <summary>
        /// Double-clicking an icon chooses it as the dialog's accept button would.
        /// </summary>
        private void lvIcons_ItemActivate(object sender, EventArgs e)
        {
            Form form = FindForm();
            if (form != null && form.AcceptButton != null)
                form.AcceptButton.PerformClick();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                components.Dispose();
            base.Dispose(disposing);
        }
    }
}
