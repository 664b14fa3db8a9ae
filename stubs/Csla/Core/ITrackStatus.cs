// Stand-in for CSLA .NET: Csla.Core.ITrackStatus, written from this code's calls.
namespace Csla.Core
{
    /// <summary>Status of an editable object.</summary>
    public interface ITrackStatus
    {
        bool IsNew { get; }
        bool IsDirty { get; }
        bool IsValid { get; }
        bool IsDeleted { get; }
    }
}
