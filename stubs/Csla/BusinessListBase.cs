// Stand-in for CSLA .NET: Csla.BusinessListBase(Of T, C), written from this code's calls.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Runtime.Serialization.Formatters.Binary;
using Csla.Core;

namespace Csla
{
    /// <summary>
    /// Editable list of child objects C: removed children go to DeletedList (marked deleted), IsDirty/IsValid
    /// cover the children, n-level undo covers the list's membership and its children, Save runs DataPortal_Update.
    /// </summary>
    [Serializable]
    public abstract class BusinessListBase<T, C> : BindingList<C>, IEditableBusinessObject, IEditableChild
        where T : BusinessListBase<T, C>
        where C : IEditableBusinessObject
    {
        private readonly List<C> _deletedList = new List<C>();
        private readonly Stack<Tuple<C[], C[]>> _stateStack = new Stack<Tuple<C[], C[]>>();
        private bool _isChild;
        private object _parent;
        [NonSerialized] private bool _inUndo;

        /// <summary>Raised before a child is removed from the list.</summary>
        [field: NonSerialized]
        public event EventHandler<RemovingItemEventArgs> RemovingItem;

        #region Status

        /// <summary>Removed children that were already saved; the list's update deletes them.</summary>
        protected List<C> DeletedList => _deletedList;

        /// <summary>True when a child changed or was removed.</summary>
        public virtual bool IsDirty => _deletedList.Count > 0 || this.Any(c => c != null && c.IsDirty);

        /// <summary>True when every child is valid.</summary>
        public virtual bool IsValid => this.All(c => c == null || c.IsValid);

        /// <summary>True when the list is saved through its parent.</summary>
        public bool IsChild => _isChild;

        bool ITrackStatus.IsNew => false;
        bool ITrackStatus.IsDeleted => false;

        /// <summary>The object this list belongs to, when set.</summary>
        protected object Parent => _parent;

        protected void MarkAsChild()
        {
            _isChild = true;
        }

        void IEditableChild.SetParent(object parent) { _parent = parent; }
        void IEditableChild.DeleteChild() { }

        #endregion

        #region Children

        protected override void InsertItem(int index, C item)
        {
            AdoptChild(item);
            base.InsertItem(index, item);
        }

        protected override void SetItem(int index, C item)
        {
            var old = this[index];
            if (old != null && !ReferenceEquals(old, item)) DeleteChild(old);
            AdoptChild(item);
            base.SetItem(index, item);
        }

        protected override void RemoveItem(int index)
        {
            var child = this[index];
            RemovingItem?.Invoke(this, new RemovingItemEventArgs(child));
            base.RemoveItem(index);
            if (child != null) DeleteChild(child);
        }

        private void AdoptChild(C item)
        {
            if (item == null) return;
            var child = item as IEditableChild;
            if (child != null) child.SetParent(this);
            _deletedList.Remove(item);
            // A child added during an edit joins at the list's edit level, so undo drops it and accept keeps it.
            if (item.EditLevel < EditLevel) item.CopyState(EditLevel, false);
        }

        private void DeleteChild(C item)
        {
            var child = item as IEditableChild;
            if (child != null) child.DeleteChild();
            if (!item.IsNew && !_deletedList.Contains(item)) _deletedList.Add(item);
        }

        #endregion

        #region Save and data portal

        /// <summary>Saves a root list through DataPortal_Update and returns it.</summary>
        public virtual T Save()
        {
            if (IsChild) throw new NotSupportedException("A child list is saved through its parent.");
            if (EditLevel > 0) throw new InvalidOperationException("List is still being edited and cannot be saved (call ApplyEdit first).");
            if (!IsValid) throw new InvalidOperationException("List is not valid and cannot be saved.");
            if (IsDirty) DataPortal_Update();
            return (T)this;
        }

        protected virtual void DataPortal_Fetch(object criteria)
        {
            throw new NotSupportedException("DataPortal_Fetch is not implemented by " + GetType().FullName);
        }

        protected virtual void DataPortal_Update()
        {
            throw new NotSupportedException("DataPortal_Update is not implemented by " + GetType().FullName);
        }

        /// <summary>A deep copy of the list.</summary>
        public T Clone()
        {
            return (T)GetClone();
        }

        protected virtual object GetClone()
        {
            using (var buffer = new MemoryStream())
            {
                var formatter = new BinaryFormatter();
                formatter.Serialize(buffer, this);
                buffer.Position = 0;
                return formatter.Deserialize(buffer);
            }
        }

        #endregion

        #region N-level undo

        /// <summary>Number of BeginEdit calls not yet cancelled or applied.</summary>
        protected int EditLevel => _stateStack.Count;

        int IUndoableObject.EditLevel => EditLevel;

        public void BeginEdit()
        {
            CopyState(EditLevel + 1);
        }

        public void CancelEdit()
        {
            if (EditLevel > 0) UndoChanges(EditLevel - 1);
        }

        public void ApplyEdit()
        {
            if (EditLevel > 0) AcceptChanges(EditLevel - 1);
        }

        private void CopyState(int toLevel)
        {
            if (_inUndo) return;
            _inUndo = true;
            try
            {
                while (EditLevel < toLevel)
                {
                    _stateStack.Push(Tuple.Create(this.ToArray(), _deletedList.ToArray()));
                    foreach (var child in this.Concat(_deletedList))
                        if (child != null) child.CopyState(EditLevel, false);
                }
            }
            finally { _inUndo = false; }
        }

        private void UndoChanges(int toLevel)
        {
            if (_inUndo || EditLevel <= toLevel) return;
            _inUndo = true;
            bool raise = RaiseListChangedEvents;
            try
            {
                RaiseListChangedEvents = false;
                while (EditLevel > toLevel)
                {
                    var state = _stateStack.Pop();
                    foreach (var child in state.Item1.Concat(state.Item2))
                        if (child != null) child.UndoChanges(EditLevel, false);
                    base.ClearItems();
                    for (int i = 0; i < state.Item1.Length; i++)
                        base.InsertItem(i, state.Item1[i]);
                    _deletedList.Clear();
                    _deletedList.AddRange(state.Item2);
                }
            }
            finally
            {
                RaiseListChangedEvents = raise;
                _inUndo = false;
            }
            if (raise) ResetBindings();
        }

        private void AcceptChanges(int toLevel)
        {
            if (_inUndo) return;
            _inUndo = true;
            try
            {
                while (EditLevel > toLevel)
                {
                    _stateStack.Pop();
                    foreach (var child in this.Concat(_deletedList))
                        if (child != null) child.AcceptChanges(EditLevel, false);
                }
            }
            finally { _inUndo = false; }
        }

        void IUndoableObject.CopyState(int parentEditLevel, bool parentBindingEdit) { CopyState(parentEditLevel); }
        void IUndoableObject.UndoChanges(int parentEditLevel, bool parentBindingEdit) { UndoChanges(parentEditLevel); }
        void IUndoableObject.AcceptChanges(int parentEditLevel, bool parentBindingEdit) { AcceptChanges(parentEditLevel); }

        #endregion
    }
}
