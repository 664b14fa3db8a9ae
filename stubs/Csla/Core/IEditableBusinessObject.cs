// Stand-in for CSLA .NET: Csla.Core.IEditableBusinessObject, written from this code's calls.
namespace Csla.Core
{
    /// <summary>An editable object that can be a child of an editable list.</summary>
    public interface IEditableBusinessObject : ITrackStatus, IUndoableObject
    {
    }
}
