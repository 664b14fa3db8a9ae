// Stand-in for CSLA .NET: Csla.BusinessBase(Of T), written from this code's calls.
using System;

namespace Csla
{
    /// <summary>Editable root or child business object of type T.</summary>
    [Serializable]
    public abstract class BusinessBase<T> : Core.BusinessBase where T : BusinessBase<T>
    {
        /// <summary>
        /// Saves a root object: DataPortal_Insert when new, DataPortal_Update when changed, DataPortal_DeleteSelf
        /// when marked deleted; then the object is old and clean (new again after a delete). Returns the saved object.
        /// </summary>
        public virtual T Save()
        {
            if (IsChild) throw new NotSupportedException("A child object is saved through its parent.");
            if (EditLevel > 0) throw new InvalidOperationException("Object is still being edited and cannot be saved (call ApplyEdit first).");
            if (!IsValid && !IsDeleted) throw new InvalidOperationException("Object is not valid and cannot be saved: " + BrokenRulesCollection);
            if (IsDirty) DataPortalUpdate();
            return (T)this;
        }

        /// <summary>Raised by OnSaved once the object has been saved (or its save failed).</summary>
        [field: NonSerialized]
        public event EventHandler<Core.SavedEventArgs> Saved;

        /// <summary>Raises Saved with the saved object, the error of a failed save (or null) and the caller's state.</summary>
        protected virtual void OnSaved(T newObject, Exception e, object userState)
        {
            Saved?.Invoke(this, new Core.SavedEventArgs(newObject, e, userState));
        }
    }
}
