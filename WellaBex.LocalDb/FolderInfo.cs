/*
 * Models one node of a folder tree, holding an id, a name, a child list and a link to the list
 * that contains it. Renaming calls that containing list and raises PropertyChanged. AllIds walks
 * the subtree, and Delete removes the folder through its containing list.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;

namespace WellaBex.LocalDb
{
    public class FolderInfo : INotifyPropertyChanged
    {
        private Guid id;

        public Guid Id
        {
            get { return id; }
            // Unlike Name, changing the id raises no event and does not call the parent list.
            set { id = value; }
        }

        private string name;

        public string Name
        {
            get { return name; }
            set {
                // Assigning the same name again raises neither notification.
                if (name != value) {
                    name = value;
                    if (parent != null) {
                        parent.FolderChanged(this);
                    }
                    if (PropertyChanged != null) {
                        PropertyChanged(this, new PropertyChangedEventArgs("Name"));
                    }
                }
            }
        }

        internal FolderList parent;

        private FolderList folders = new FolderList();
        public FolderList Folders
        {
            get { return folders; }
        }

        public IEnumerable<Guid> AllIds()
        {
            // Yields the folder's own id before any child's, so a folder A with child B gives A,
            // then B.
            yield return id;
            if (folders != null)
            {
                foreach (var folder in folders)
                {
                    foreach (var guid in folder.AllIds())
                    {
                        yield return guid;
                    }
                }
            }
        }

        public void Delete()
        {
            // Root folders have no containing list, so they cannot be deleted.
            if (parent == null)
            {
                throw new InvalidOperationException();
            }
            parent.Remove(this);
        }

        public bool IsRoot
        {
            get { return parent == null; }
        }

        public event PropertyChangedEventHandler PropertyChanged;
    }
}
