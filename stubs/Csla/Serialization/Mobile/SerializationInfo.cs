// Stand-in for CSLA .NET: Csla.Serialization.Mobile.SerializationInfo, written from this code's calls.
namespace Csla.Serialization.Mobile
{
    /// <summary>One object's state for mobile serialization; the code only passes it on (OnGetState).</summary>
    public class SerializationInfo
    {
    }
}
