// Stand-in for CSLA .NET: Csla.ReadOnlyListBase(Of T, C), written from this code's calls.
using System;
using System.ComponentModel;

namespace Csla
{
    /// <summary>
    /// Read-only list of C. While IsReadOnly is True (the default) items cannot be added, replaced or removed;
    /// fetch code sets it False, fills the list and sets it True again.
    /// </summary>
    [Serializable]
    public abstract class ReadOnlyListBase<T, C> : BindingList<C> where T : ReadOnlyListBase<T, C>
    {
        private bool _isReadOnly = true;

        protected ReadOnlyListBase()
        {
            AllowNew = false;
            AllowEdit = false;
            AllowRemove = false;
        }

        /// <summary>True while the list may not be changed.</summary>
        public bool IsReadOnly
        {
            get { return _isReadOnly; }
            protected set { _isReadOnly = value; }
        }

        private void CheckWritable()
        {
            if (_isReadOnly) throw new NotSupportedException("The list is read only.");
        }

        protected override void InsertItem(int index, C item)
        {
            CheckWritable();
            base.InsertItem(index, item);
        }

        protected override void RemoveItem(int index)
        {
            CheckWritable();
            base.RemoveItem(index);
        }

        protected override void SetItem(int index, C item)
        {
            CheckWritable();
            base.SetItem(index, item);
        }

        protected override void ClearItems()
        {
            CheckWritable();
            base.ClearItems();
        }
    }
}
