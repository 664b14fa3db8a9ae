/*
 * Answers ownership and relationship questions about accounts, contacts and related objects by
 * looking them up in GlobalCache.Instance. A lookup that finds nothing returns a default or empty
 * value rather than throwing. The two object-typed methods walk from an item up through its
 * opportunity until they reach an object of the wanted interface.
 */
using System;
using WellaBex.BusinessLayer;
using GCF;
using WellaBex.CommonData;
using WellaBex.Tools;

namespace WellaBex.Windows.Desktop.ObjectFactories
{
    [DefaultService(typeof(ISessionObjectQueryManager))]
    public class SessionObjectQueryManager : ISessionObjectQueryManager
    {
        /// <summary>
        /// Returns the default SharedPermissionIds value when the account is not in the cache.
        /// </summary>
        public SharedPermissionIds GetSharedPermissions(IAccountRefObject accountObject)
        {
            Account account = GlobalCache.Instance.FetchAccount(accountObject);
            if (account == null)
            {
                return default(SharedPermissionIds);
            }
            return account.SharedWith;
        }

        public AccountOwnershipInfo GetOwnerId(IAccountRefObject accountObject)
        {
            Account account = GlobalCache.Instance.FetchAccount(accountObject);
            if (account == null)
            {
                return default(AccountOwnershipInfo);
            }
            else
            {
                return new AccountOwnershipInfo
                {
                    OwnerId = account.OwnerId,
                    IsShared = account.IsShared
                };
            }
        }

        public Guid GetOwnerId(IContactRefObject contactObject)
        {
            Contact contact = GlobalCache.Instance.FetchContact(contactObject);
            if (contact == null)
            {
                return Guid.Empty;
            }
            else
            {
                return contact.OwnerId;
            }
        }

        /// <summary>
        /// The fetched contact is returned as the account reference, so the contact type itself
        /// serves as an IAccountRefObject.
        /// </summary>
        public IAccountRefObject GetAccountRefObject(IContactRefObject contactObject)
        {
            return GlobalCache.Instance.FetchContact(contactObject);
        }

        /// <summary>
        /// Overloads are chosen by the argument's compile-time type. An argument typed as object
        /// lands here and is answered only through IHasOwner, even if it is an account or contact;
        /// anything without IHasOwner gives Guid.Empty.
        /// </summary>
        public Guid GetOwnerId(object sourceObject)
        {
            var owner = sourceObject as IHasOwner;
            if (owner != null)
            {
                return owner.OwnerId;
            }
            return Guid.Empty;
        }


        #region ISessionObjectQueryManager Members

        /// <summary>
        /// Takes one step up the chain: an opportunity sub-object maps to its active opportunity
        /// from the cache. Anything else, or a missing opportunity, ends the walk with null.
        /// </summary>
        private static object GetParentRefObject(object sourceObject)
        {
            IOpportunitySubObject opporunityObject = sourceObject as IOpportunitySubObject;
            if (opporunityObject != null)
	            {
                    var opportunity = GlobalCache.Instance.FetchActiveOpportunity(opporunityObject.OpportunityID, false);
                    if (opportunity != null)
                    {
                        return opportunity;
                    }
	            }
            return null;
        }

        /// <summary>
        /// Example: a sub-object that is not an account reference is replaced by its opportunity.
        /// If the opportunity is an IAccountRefObject it is returned; otherwise the walk continues
        /// from it until null.
        /// </summary>
        public IAccountRefObject GetAccountRefObject(object sourceObject)
        {
            while (sourceObject != null)
            {
                var ret = sourceObject as IAccountRefObject;
                if (ret != null)
                {
                    return ret;
                }

                sourceObject = GetParentRefObject(sourceObject);
            }

            return null;
        }

        /// <summary>
        /// Uses the same walk as GetAccountRefObject(object) but stops at the first
        /// IContactRefObject.
        /// </summary>
        public IContactRefObject GetContactRefObject(object sourceObject)
        {
            while (sourceObject != null)
            {
                var ret = sourceObject as IContactRefObject;
                if (ret != null)
                {
                    return ret;
                }

                sourceObject = GetParentRefObject(sourceObject);
            }

            return null;
        }

        #endregion

    }
}
