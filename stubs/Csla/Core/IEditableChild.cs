// Stand-in for CSLA .NET: the link between editable lists and their children (no public CSLA name),
// written from this code's calls.
namespace Csla.Core
{
    /// <summary>What a list does with its children: set the parent, mark a removed child deleted.</summary>
    internal interface IEditableChild
    {
        void SetParent(object parent);
        void DeleteChild();
    }

}
