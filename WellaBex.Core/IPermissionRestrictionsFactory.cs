using System;

namespace WellaBex
{
    /// <summary>
    /// Builds the visibility restrictions of a user.
    /// </summary>
    public interface IPermissionRestrictionsFactory
    {
        IPermissionRestrictions GetForAccounts(Guid userId);

        IPermissionRestrictions GetForContacts(Guid userId);

        IPermissionRestrictions GetAccountableUsers(Guid userId);
    }
}
