using System;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using WellaBex.BusinessLayer;
using WellaBex.LocalDb;
using WellaBex.WinControls.JanusControls;
using Xunit;

namespace WellaBex.WinControls.Tests
{
    public class TreeFolderViewTests
    {
        private class View : WellaBex.Application.IDragDropObjectsProvider
        {
            public object[] GetSelectedObjects(bool silent) { return new object[] { "record" }; }
            public ObjectType ObjectType { get { return ObjectType.Account; } }
        }

        [Fact]
        public void FoldersAreChosenEditedAndTakeDroppedRecords()
        {
            FolderInfo root = new FolderInfo { Id = Guid.NewGuid(), Name = "All" };
            FolderInfo customers = root.Folders.AddNew();
            customers.Name = "Customers";
            using (Form form = new Form())
            {
                TreeFolderView folders = new TreeFolderView { Dock = DockStyle.Fill };
                form.Controls.Add(folders);
                form.Show();
                int chosen = 0, saved = 0;
                BizDropEventArgs dropped = null;
                folders.CurrentFolderChanged += delegate { chosen++; };
                folders.StructureUpdated += delegate { saved++; };
                folders.BizDrop += (s, e) => dropped = e;

                folders.BindFolder(root);
                Assert.Same(root, folders.CurrentFolder);

                TreeView tree = folders.Controls.OfType<TreeView>().Single();
                tree.SelectedNode = tree.Nodes[0].Nodes[0];
                Assert.Same(customers, folders.CurrentFolder);
                Assert.True(chosen >= 2);

                customers.Folders.AddNew();
                customers.Name = "Clients";
                Assert.Equal(2, saved);
                Assert.Same(customers, folders.CurrentFolder);
                Assert.Equal("Clients", tree.Nodes[0].Nodes[0].Text);
                Assert.Single(tree.Nodes[0].Nodes[0].Nodes);

                DataObject data = new DataObject();
                data.SetData("WellaBex.IDragDropObjectsProvider", new View());
                Rectangle bounds = tree.Nodes[0].Nodes[0].Bounds;
                Point p = tree.PointToScreen(new Point(bounds.Left + 2, bounds.Top + bounds.Height / 2));
                DragEventArgs drop = new DragEventArgs(data, 0, p.X, p.Y, DragDropEffects.Link, DragDropEffects.Link);
                typeof(Control).GetMethod("OnDragDrop", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(tree, new object[] { drop });

                Assert.NotNull(dropped);
                Assert.Same(customers, dropped.Folder);
                Assert.Equal(new object[] { "record" }, dropped.Provider.GetSelectedObjects(false));
            }
        }
    }
}
