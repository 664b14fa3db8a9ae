// Stand-in for CSLA .NET: Csla.Core.BusinessBase (with the n-level undo of UndoableBase), written from this code's calls.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Reflection;
using System.Runtime.CompilerServices;
using Csla.Validation;

namespace Csla.Core
{
    /// <summary>
    /// Editable business object: status bookkeeping (new, dirty, deleted, child), validation rules,
    /// n-level undo, data binding (IEditableObject, INotifyPropertyChanged, IDataErrorInfo).
    /// </summary>
    [Serializable]
    public abstract class BusinessBase : IEditableBusinessObject, IEditableChild, IEditableObject, INotifyPropertyChanged, IDataErrorInfo
    {
        private bool _isNew = true;
        private bool _isDeleted;
        private bool _isDirty = true;
        private bool _isChild;

        [NotUndoable, NonSerialized] private PropertyChangedEventHandler _propertyChanged;
        [NotUndoable] private object _parent;
        [NotUndoable] private ValidationRules _validationRules;
        [NotUndoable] private Stack<Dictionary<FieldInfo, object>> _stateStack = new Stack<Dictionary<FieldInfo, object>>();
        [NotUndoable] private bool _bindingEdit;
        [NotUndoable] private bool _disableIEditableObject;
        [NotUndoable, NonSerialized] private bool _inUndo;

        protected BusinessBase()
        {
            AddInstanceBusinessRules();
            AddBusinessRules();
        }

        #region Status

        /// <summary>True until the object is fetched or saved.</summary>
        public virtual bool IsNew => _isNew;

        /// <summary>True once the object is marked for deletion.</summary>
        public virtual bool IsDeleted => _isDeleted;

        /// <summary>True when this object (or, in overrides, one of its children) has unsaved changes.</summary>
        public virtual bool IsDirty => _isDirty;

        /// <summary>True when this object itself has unsaved changes.</summary>
        public virtual bool IsSelfDirty => _isDirty;

        /// <summary>True when no validation rule of this object is broken.</summary>
        public virtual bool IsValid => ValidationRules.IsValid;

        /// <summary>True when the object may be saved: dirty and valid (a deleted object need not be valid).</summary>
        public virtual bool IsSavable => IsDirty && (IsValid || IsDeleted);

        /// <summary>True when the object is saved through its parent, not on its own.</summary>
        public bool IsChild => _isChild;

        /// <summary>The list or object this child belongs to.</summary>
        protected object Parent => _parent;

        protected void MarkAsChild()
        {
            _isChild = true;
        }

        protected virtual void MarkNew()
        {
            _isNew = true;
            _isDeleted = false;
            MarkDirty();
        }

        protected virtual void MarkOld()
        {
            MarkOld(true);
        }

        /// <summary>Marks the object as saved (not new, clean); raiseEvents tells bound controls to re-read it.</summary>
        protected void MarkOld(bool raiseEvents)
        {
            _isNew = false;
            bool wasDirty = _isDirty;
            _isDirty = false;
            if (wasDirty) OnIsDirtyChanged();
            if (raiseEvents) OnUnknownPropertyChanged();
        }

        protected void MarkDeleted()
        {
            _isDeleted = true;
            MarkDirty();
        }

        protected void MarkDirty()
        {
            MarkDirty(false);
        }

        /// <summary>Marks the object changed; suppressEvent leaves out the PropertyChanged notification.</summary>
        protected void MarkDirty(bool suppressEvent)
        {
            bool wasDirty = _isDirty;
            _isDirty = true;
            if (!wasDirty) OnIsDirtyChanged();
            if (!suppressEvent) OnUnknownPropertyChanged();
        }

        protected void MarkClean()
        {
            bool wasDirty = _isDirty;
            _isDirty = false;
            if (wasDirty) OnIsDirtyChanged();
            OnUnknownPropertyChanged();
        }

        /// <summary>Called when IsDirty changes.</summary>
        protected virtual void OnIsDirtyChanged()
        {
        }

        /// <summary>Marks a root object for deletion; the next Save deletes it.</summary>
        public virtual void Delete()
        {
            if (IsChild) throw new NotSupportedException("A child object cannot be deleted directly; remove it from its parent list.");
            MarkDeleted();
        }

        /// <summary>Checks the rules of the property, marks the object dirty and tells bound controls.</summary>
        protected virtual void PropertyHasChanged([CallerMemberName] string propertyName = "")
        {
            ValidationRules.CheckRules(propertyName);
            MarkDirty(true);
            OnPropertyChanged(propertyName);
        }

        /// <summary>Sets field to newValue and, when it changed, calls PropertyHasChanged.</summary>
        protected void SetProperty<P>(ref P field, P newValue, string propertyName)
        {
            if (EqualityComparer<P>.Default.Equals(field, newValue)) return;
            if (typeof(P) == typeof(string) && string.IsNullOrEmpty(field as string) && string.IsNullOrEmpty(newValue as string)) return;
            field = newValue;
            PropertyHasChanged(propertyName);
        }

        #endregion

        #region Data portal methods

        protected virtual void DataPortal_Insert()
        {
            throw new NotSupportedException("DataPortal_Insert is not implemented by " + GetType().FullName);
        }

        protected virtual void DataPortal_Update()
        {
            throw new NotSupportedException("DataPortal_Update is not implemented by " + GetType().FullName);
        }

        protected virtual void DataPortal_DeleteSelf()
        {
            throw new NotSupportedException("DataPortal_DeleteSelf is not implemented by " + GetType().FullName);
        }

        /// <summary>Called by the data portal before each DataPortal_XYZ method.</summary>
        protected virtual void DataPortal_OnDataPortalInvoke(DataPortalEventArgs e)
        {
        }

        internal void DataPortalInvoke(DataPortalEventArgs e)
        {
            DataPortal_OnDataPortalInvoke(e);
        }

        internal void DataPortalMarkNew() { MarkNew(); }
        internal void DataPortalMarkOld() { MarkOld(); }
        internal void ValidationRulesCheck() { ValidationRules.CheckRules(); }

        /// <summary>Runs the insert, update or delete the object's state asks for and marks it saved.</summary>
        internal void DataPortalUpdate()
        {
            if (IsDeleted)
            {
                DataPortalInvoke(new DataPortalEventArgs("Delete", null));
                if (!IsNew) DataPortal_DeleteSelf();
                MarkNew();
            }
            else if (IsNew)
            {
                DataPortalInvoke(new DataPortalEventArgs("Insert", null));
                DataPortal_Insert();
                MarkOld();
            }
            else
            {
                DataPortalInvoke(new DataPortalEventArgs("Update", null));
                DataPortal_Update();
                MarkOld();
            }
        }

        #endregion

        #region Validation

        /// <summary>The validation rules of this object.</summary>
        protected ValidationRules ValidationRules
        {
            get
            {
                if (_validationRules == null) _validationRules = new ValidationRules(this);
                return _validationRules;
            }
        }

        /// <summary>Adds the rules of the object's type.</summary>
        protected virtual void AddBusinessRules()
        {
        }

        /// <summary>Adds the rules of this instance.</summary>
        protected virtual void AddInstanceBusinessRules()
        {
        }

        /// <summary>The rules now broken.</summary>
        public virtual BrokenRulesCollection BrokenRulesCollection => ValidationRules.GetBrokenRules();

        string IDataErrorInfo.Error => IsValid ? string.Empty : BrokenRulesCollection.ToString();

        string IDataErrorInfo.this[string columnName]
        {
            get
            {
                var rule = ValidationRules.GetBrokenRules().GetFirstBrokenRule(columnName);
                return rule == null ? string.Empty : rule.Description;
            }
        }

        #endregion

        #region Property changed

        public event PropertyChangedEventHandler PropertyChanged
        {
            add { _propertyChanged = (PropertyChangedEventHandler)Delegate.Combine(_propertyChanged, value); }
            remove { _propertyChanged = (PropertyChangedEventHandler)Delegate.Remove(_propertyChanged, value); }
        }

        protected virtual void OnPropertyChanged(string propertyName)
        {
            _propertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));
        }

        /// <summary>Tells bound controls that every property may have changed.</summary>
        protected virtual void OnUnknownPropertyChanged()
        {
            OnPropertyChanged(string.Empty);
        }

        #endregion

        #region N-level undo

        /// <summary>Number of BeginEdit calls not yet cancelled or applied.</summary>
        protected int EditLevel => _stateStack.Count;

        int IUndoableObject.EditLevel => EditLevel;

        /// <summary>Keeps data binding (IEditableObject) from starting edits on this object.</summary>
        protected bool DisableIEditableObject
        {
            get { return _disableIEditableObject; }
            set { _disableIEditableObject = value; }
        }

        /// <summary>Takes a snapshot of the object's fields (and of its children).</summary>
        public void BeginEdit()
        {
            CopyState(EditLevel + 1);
        }

        /// <summary>Restores the fields as they were at the last BeginEdit.</summary>
        public void CancelEdit()
        {
            if (EditLevel > 0) UndoChanges(EditLevel - 1);
        }

        /// <summary>Keeps the changes since the last BeginEdit.</summary>
        public void ApplyEdit()
        {
            _bindingEdit = false;
            if (EditLevel > 0) AcceptChanges(EditLevel - 1);
        }

        protected virtual void CopyingState() { }
        protected virtual void CopyStateComplete() { }
        protected virtual void UndoingChanges() { }
        protected virtual void UndoChangesComplete() { }
        protected virtual void AcceptingChanges() { }
        protected virtual void AcceptChangesComplete() { }

        internal void CopyState(int toLevel)
        {
            if (_inUndo) return;
            _inUndo = true;
            try
            {
                while (EditLevel < toLevel)
                {
                    CopyingState();
                    _stateStack.Push(UndoSnapshot.Take(this));
                    foreach (var child in UndoSnapshot.Children(this))
                        child.CopyState(EditLevel, false);
                    CopyStateComplete();
                }
            }
            finally { _inUndo = false; }
        }

        internal void UndoChanges(int toLevel)
        {
            if (_inUndo) return;
            _inUndo = true;
            try
            {
                if (EditLevel <= toLevel) return;
                while (EditLevel > toLevel)
                {
                    UndoingChanges();
                    // the object's own fields (its dirty flag among them) are written back after its children's undo,
                    // so a change notice raised by a child's undo does not leave it dirty
                    var state = _stateStack.Pop();
                    foreach (var child in UndoSnapshot.Children(this))
                        child.UndoChanges(EditLevel, false);
                    UndoSnapshot.Restore(this, state);
                    UndoChangesComplete();
                }
                if (EditLevel == 0) _bindingEdit = false;
            }
            finally { _inUndo = false; }
            ValidationRules.CheckRules();
            OnUnknownPropertyChanged();
        }

        internal void AcceptChanges(int toLevel)
        {
            if (_inUndo) return;
            _inUndo = true;
            try
            {
                while (EditLevel > toLevel)
                {
                    AcceptingChanges();
                    _stateStack.Pop();
                    foreach (var child in UndoSnapshot.Children(this))
                        child.AcceptChanges(EditLevel, false);
                    AcceptChangesComplete();
                }
                if (EditLevel == 0) _bindingEdit = false;
            }
            finally { _inUndo = false; }
        }

        void IUndoableObject.CopyState(int parentEditLevel, bool parentBindingEdit) { CopyState(parentEditLevel); }
        void IUndoableObject.UndoChanges(int parentEditLevel, bool parentBindingEdit) { UndoChanges(parentEditLevel); }
        void IUndoableObject.AcceptChanges(int parentEditLevel, bool parentBindingEdit) { AcceptChanges(parentEditLevel); }

        void IEditableObject.BeginEdit()
        {
            if (_disableIEditableObject || _bindingEdit) return;
            _bindingEdit = true;
            BeginEdit();
        }

        void IEditableObject.CancelEdit()
        {
            if (_disableIEditableObject || !_bindingEdit) return;
            _bindingEdit = false;
            CancelEdit();
        }

        void IEditableObject.EndEdit()
        {
            if (_disableIEditableObject || !_bindingEdit) return;
            ApplyEdit();
        }

        #endregion

        #region Child of a list

        void IEditableChild.SetParent(object parent)
        {
            _parent = parent;
        }

        void IEditableChild.DeleteChild()
        {
            MarkDeleted();
        }

        #endregion

        /// <summary>Lets a subclass add its own state when the object's state is taken for mobile serialization.</summary>
        protected virtual void OnGetState(Serialization.Mobile.SerializationInfo info, StateMode mode)
        {
        }

        /// <summary>The object's id, used by ToString.</summary>
        protected virtual object GetIdValue()
        {
            return null;
        }

        public override string ToString()
        {
            var id = GetIdValue();
            return id == null ? base.ToString() : id.ToString();
        }
    }
}
