// Stand-in for CSLA .NET: Csla.Core.IUndoableObject, written from this code's calls.
namespace Csla.Core
{
    /// <summary>An object with n-level undo.</summary>
    public interface IUndoableObject
    {
        /// <summary>Number of snapshots taken (BeginEdit) and not yet undone or accepted.</summary>
        int EditLevel { get; }

        /// <summary>Takes snapshots until EditLevel reaches parentEditLevel.</summary>
        void CopyState(int parentEditLevel, bool parentBindingEdit);

        /// <summary>Restores snapshots until EditLevel is down to parentEditLevel.</summary>
        void UndoChanges(int parentEditLevel, bool parentBindingEdit);

        /// <summary>Drops snapshots, keeping the current values, until EditLevel is down to parentEditLevel.</summary>
        void AcceptChanges(int parentEditLevel, bool parentBindingEdit);
    }
}
