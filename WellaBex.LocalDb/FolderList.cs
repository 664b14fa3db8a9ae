/*
 * Keeps a bindable list of FolderInfo objects whose parent field points back at this list for as
 * long as each one is a member. The four Collection overrides handle items entering, leaving or
 * being replaced. Each one sets the parent link and then raises ListChanged through OnListChanged.
 * FolderChanged reports an edit to a member as ItemChanged at its current index. Sorting,
 * searching and indexing are marked unsupported and throw NotSupportedException.
 */
using System;
using System.ComponentModel;
using System.Collections.ObjectModel;
using System.Collections;
namespace WellaBex.LocalDb
{
    /// <summary>
    ///  A list of folders implementing <see cref="IBindingList"/> for use in data binding. 
    /// </summary>
    /// <remarks>
    ///  <para><see cref="Collection{T}">Collection</see>&lt;<see cref="FolderInfo"/>&gt; 
    /// implements <see cref="IList"/>.</para>
    /// <para>Changing the value of the <see cref="FolderInfo.Parent"/> property triggers 
    /// the <see cref="IBindingList.ListChanged"/> event, just like reassigning an entry 
    /// to this collection.</para>
    /// <para>The <see cref="IBindingList"/>.Add(object) calls <see cref="Add(FolderInfo)"/>.</para>
    /// </remarks>
    /// <seealso cref="FolderInfo"/>
    public class FolderList : Collection<FolderInfo>, IBindingList
    {
        /// <summary>
        /// Backing delegate for the ListChanged event; null while no handler is attached.
        /// </summary>
        private ListChangedEventHandler onListChanged;
        /// <summary>
        /// Typed form of the IBindingList version: by the time it returns, the new folder is
        /// already in the list and ItemAdded has been raised.
        /// </summary>
        public FolderInfo AddNew()
        {
            return (FolderInfo) (this as IBindingList).AddNew();
        }
        /// <summary>
        /// All change notifications pass through here, so a subclass that overrides it sees or can
        /// suppress every event.
        /// </summary>
        protected virtual void OnListChanged(ListChangedEventArgs ev)
        {
            if (onListChanged != null)
                onListChanged(this, ev);
        }

        #region Handle the linkage between any two FolderInfo objects in this list

        /// <summary>
        /// Parents are cleared before base.ClearItems because the items can no longer be enumerated
        /// afterwards; one Reset event stands for all the removals.
        /// </summary>
        protected override void ClearItems()
        {
            foreach (FolderInfo f in this)
            {
                f.parent = null;
            }
            base.ClearItems();
            OnListChanged(resetEvent);
        }

        protected override void InsertItem(int index, FolderInfo item)
        {
            // Linked before insertion so the item already points at this list when handlers
            // receive ItemAdded.
            item.parent = this;
            base.InsertItem(index, item);
            OnListChanged(new ListChangedEventArgs(ListChangedType.ItemAdded, index));
        }

        protected override void RemoveItem(int index)
        {
            // The item is read before removal because afterwards that index holds a different item
            // or none.
            FolderInfo f = this[index];
            f.parent = null;
            base.RemoveItem(index);
            OnListChanged(new ListChangedEventArgs(ListChangedType.ItemDeleted, index));
        }

        protected override void SetItem(int index, FolderInfo item)
        {
            // Links change only when a different object replaces the current one; reassigning the
            // same item keeps its parent but still raises ItemChanged.
            if (Count > index && this[index] != item)
            {
                FolderInfo f = this[index];
                FolderInfo s = item;
                f.parent = null;
                s.parent = this;
            }
            base.SetItem(index, item);
            // A replacement is reported as ItemChanged at the same index.
            OnListChanged(new ListChangedEventArgs(ListChangedType.ItemChanged, index));
        }

        #endregion


        bool IBindingList.AllowEdit { get { return true; } }
        bool IBindingList.AllowNew { get { return true; } }
        bool IBindingList.AllowRemove { get { return true; } }
        bool IBindingList.SupportsChangeNotification { get { return true; } }
        /// <summary>
        /// Reported as false so binders do not call the sort and search members below, which throw.
        /// </summary>
        bool IBindingList.SupportsSearching { get { return false; } }
        bool IBindingList.SupportsSorting { get { return false; } }

        public event ListChangedEventHandler ListChanged
        {
            add { onListChanged += value; }
            remove { onListChanged -= value; }
        }

        /// <summary>
        /// Goes through Add, so InsertItem sets the parent and raises ItemAdded at index Count - 1,
        /// for example 3 when the list held three folders.
        /// </summary>
        object IBindingList.AddNew()
        {
            FolderInfo f = new FolderInfo { Id = Guid.NewGuid(), Name="New" };
            Add(f);
            return f;
        }
        bool IBindingList.IsSorted
        {
            get { throw new NotSupportedException(); }
        }
        ListSortDirection IBindingList.SortDirection
        {
            get { throw new NotSupportedException(); }
        }
        PropertyDescriptor IBindingList.SortProperty
        {
            get { throw new NotSupportedException(); }
        }

        void IBindingList.AddIndex(PropertyDescriptor property)
        {
            throw new NotSupportedException();
        }
        void IBindingList.ApplySort(PropertyDescriptor property, ListSortDirection direction)
        {
            throw new NotSupportedException();
        }
        int IBindingList.Find(PropertyDescriptor property, object key)
        {
            throw new NotSupportedException();
        }
        void IBindingList.RemoveIndex(PropertyDescriptor property)
        {
            throw new NotSupportedException();
        }
        void IBindingList.RemoveSort()
        {
            throw new NotSupportedException();
        }

        /// <summary>
        /// One Reset args instance, shared by every ClearItems call.
        /// </summary>
        private ListChangedEventArgs resetEvent
            = new ListChangedEventArgs(ListChangedType.Reset, -1);

        /// <summary>
        /// IndexOf gives -1 when cust is not in this list, and that -1 is passed on as the event's
        /// index.
        /// </summary>
        internal void FolderChanged(FolderInfo cust)
        {
            int index = IndexOf(cust);
            OnListChanged(
                new ListChangedEventArgs(
                    ListChangedType.ItemChanged, index));
        }

    }
}
