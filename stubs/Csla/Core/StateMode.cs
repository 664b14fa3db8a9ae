// Stand-in for CSLA .NET: Csla.Core.StateMode, written from this code's calls.
namespace Csla.Core
{
    /// <summary>Why object state is being read or written (OnGetState).</summary>
    public enum StateMode
    {
        Serialization,
        Undo
    }
}
