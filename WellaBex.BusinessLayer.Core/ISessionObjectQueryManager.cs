/*
 * Answers per-session questions about an object's relations. It gives an account's shared
 * permission ids and ownership info, the owner id of a contact or of any object, and the account
 * or contact reference behind a contact or an untyped source.
 */
using System;

using WellaBex.CommonData;
using WellaBex.CommonData.DataManagement;

namespace WellaBex.BusinessLayer
{
    public interface ISessionObjectQueryManager
    {
        SharedPermissionIds GetSharedPermissions(IAccountRefObject account);

        AccountOwnershipInfo GetOwnerId(IAccountRefObject account);
        Guid GetOwnerId(IContactRefObject contact);
        Guid GetOwnerId(object source);

        IAccountRefObject GetAccountRefObject(IContactRefObject contact);
        IAccountRefObject GetAccountRefObject(object source);

        IContactRefObject GetContactRefObject(object source);
    }
}
