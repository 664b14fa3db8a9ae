using System;
using System.ComponentModel;
using System.Windows.Forms;
using WellaBex.Application;
using WellaBex.LocalDb;

namespace WellaBex.WinControls.JanusControls
{
    /// <summary>
    /// Folder tree of a lookup pane: choosing a folder filters the view, folders are added, renamed
    /// and deleted here, and records dragged from a view onto a folder are handed on as BizDrop.
    /// </summary>
    public class TreeFolderView : UserControl
    {
        /// <summary>
        /// Data format under which a view puts itself when its selected records are dragged.
        /// </summary>
        private const string DragDropFormat = "WellaBex.IDragDropObjectsProvider";

        private readonly TreeView tree = new TreeView();
        private readonly ContextMenuStrip menu = new ContextMenuStrip();
        private readonly ToolStripMenuItem mnuNew = new ToolStripMenuItem("New Folder");
        private readonly ToolStripMenuItem mnuRename = new ToolStripMenuItem("Rename");
        private readonly ToolStripMenuItem mnuDelete = new ToolStripMenuItem("Delete");
        private FolderInfo root;

        public TreeFolderView()
        {
            tree.Dock = DockStyle.Fill;
            tree.HideSelection = false;
            tree.LabelEdit = true;
            tree.AllowDrop = true;
            tree.ContextMenuStrip = menu;
            menu.Items.AddRange(new ToolStripItem[] { mnuNew, mnuRename, mnuDelete });
            menu.Opening += menu_Opening;
            mnuNew.Click += mnuNew_Click;
            mnuRename.Click += delegate { if (tree.SelectedNode != null) tree.SelectedNode.BeginEdit(); };
            mnuDelete.Click += delegate { if (CurrentFolder != null && !CurrentFolder.IsRoot) CurrentFolder.Delete(); };
            tree.AfterSelect += delegate { OnCurrentFolderChanged(EventArgs.Empty); };
            tree.BeforeLabelEdit += (s, e) => e.CancelEdit = ((FolderInfo)e.Node.Tag).IsRoot;
            tree.AfterLabelEdit += tree_AfterLabelEdit;
            tree.NodeMouseClick += (s, e) => { if (e.Button == MouseButtons.Right) tree.SelectedNode = e.Node; };
            tree.DragOver += tree_DragOver;
            tree.DragDrop += tree_DragDrop;
            Controls.Add(tree);
        }

        public event EventHandler CurrentFolderChanged;

        /// <summary>
        /// Raised after a folder was added, renamed or deleted, so the owner can save the tree.
        /// </summary>
        public event EventHandler StructureUpdated;

        public event EventHandler<BizDropEventArgs> BizDrop;

        /// <summary>
        /// The chosen folder; null before a tree is bound.
        /// </summary>
        public FolderInfo CurrentFolder
        {
            get { return tree.SelectedNode == null ? null : (FolderInfo)tree.SelectedNode.Tag; }
        }

        /// <summary>
        /// Shows the tree under root and follows later changes of it; the root is chosen.
        /// </summary>
        public void BindFolder(FolderInfo root)
        {
            if (this.root != null)
                Unhook(this.root);
            this.root = root;
            tree.BeginUpdate();
            try
            {
                tree.Nodes.Clear();
                if (root != null)
                {
                    tree.Nodes.Add(CreateNode(root));
                    tree.Nodes[0].Expand();
                    tree.SelectedNode = tree.Nodes[0];
                }
            }
            finally
            {
                tree.EndUpdate();
            }
        }

        protected virtual void OnCurrentFolderChanged(EventArgs e)
        {
            EventHandler handler = CurrentFolderChanged;
            if (handler != null)
                handler(this, e);
        }

        protected virtual void OnStructureUpdated(EventArgs e)
        {
            EventHandler handler = StructureUpdated;
            if (handler != null)
                handler(this, e);
        }

        protected virtual void OnBizDrop(BizDropEventArgs e)
        {
            EventHandler<BizDropEventArgs> handler = BizDrop;
            if (handler != null)
                handler(this, e);
        }

        private TreeNode CreateNode(FolderInfo folder)
        {
            TreeNode node = new TreeNode(folder.Name) { Tag = folder };
            folder.Folders.ListChanged += Folders_ListChanged;
            foreach (FolderInfo child in folder.Folders)
                node.Nodes.Add(CreateNode(child));
            return node;
        }

        private void Unhook(FolderInfo folder)
        {
            folder.Folders.ListChanged -= Folders_ListChanged;
            foreach (FolderInfo child in folder.Folders)
                Unhook(child);
        }

        private static TreeNode FindNode(TreeNodeCollection nodes, FolderInfo folder)
        {
            foreach (TreeNode node in nodes)
            {
                if (node.Tag == folder)
                    return node;
                TreeNode found = FindNode(node.Nodes, folder);
                if (found != null)
                    return found;
            }
            return null;
        }

        /// <summary>
        /// Any change of a folder list rebuilds the tree, keeping the chosen folder where it still exists.
        /// </summary>
        private void Folders_ListChanged(object sender, ListChangedEventArgs e)
        {
            FolderInfo current = CurrentFolder;
            BindFolder(root);
            TreeNode node = current == null ? null : FindNode(tree.Nodes, current);
            if (node != null)
                tree.SelectedNode = node;
            OnStructureUpdated(EventArgs.Empty);
        }

        private void menu_Opening(object sender, CancelEventArgs e)
        {
            FolderInfo folder = CurrentFolder;
            mnuNew.Enabled = folder != null;
            mnuRename.Enabled = mnuDelete.Enabled = folder != null && !folder.IsRoot;
        }

        private void mnuNew_Click(object sender, EventArgs e)
        {
            FolderInfo parent = CurrentFolder;
            if (parent == null)
                return;
            FolderInfo folder = parent.Folders.AddNew();
            TreeNode node = FindNode(tree.Nodes, folder);
            if (node != null)
            {
                tree.SelectedNode = node;
                node.BeginEdit();
            }
        }

        private void tree_AfterLabelEdit(object sender, NodeLabelEditEventArgs e)
        {
            // Null means the edit was left unchanged; an empty name is refused.
            if (string.IsNullOrEmpty(e.Label))
            {
                e.CancelEdit = e.Label != null;
                return;
            }
            ((FolderInfo)e.Node.Tag).Name = e.Label;
        }

        private FolderInfo GetDropFolder(DragEventArgs e)
        {
            if (!e.Data.GetDataPresent(DragDropFormat))
                return null;
            TreeNode node = tree.GetNodeAt(tree.PointToClient(new System.Drawing.Point(e.X, e.Y)));
            return node == null ? null : (FolderInfo)node.Tag;
        }

        private void tree_DragOver(object sender, DragEventArgs e)
        {
            e.Effect = GetDropFolder(e) == null ? DragDropEffects.None : e.AllowedEffect & (DragDropEffects.Link | DragDropEffects.Move);
        }

        private void tree_DragDrop(object sender, DragEventArgs e)
        {
            FolderInfo folder = GetDropFolder(e);
            IDragDropObjectsProvider provider = folder == null ? null : e.Data.GetData(DragDropFormat) as IDragDropObjectsProvider;
            if (provider != null)
                OnBizDrop(new BizDropEventArgs(provider, folder));
        }
    }
}
