/*
 * Reasons an ownership check can report; Unknown is zero, the enum's default value.
 */
namespace WellaBex.BusinessLayer
{
    public enum CheckOwnerCause
    {
        Unknown,
        IsOwnerOfEverything,
        IsLeadManager,
        IsDirectOwner,
        HasVisibilityAndOwnership,
        OwnerOfParentAccount,
        OwnerOfParentContact
    }
}
