/*
 * Ownership checks for the current session. Account and contact checks take either an id or a
 * reference object and return a CheckCanPerformAttemptResult. The generic IsOwner takes any object
 * with its ObjectTypeID and mode, and can omit failures. IsOwnerChain returns a sequence of
 * CheckOwnerResult values rather than a single result.
 */
using System;
using System.Collections.Generic;

using WellaBex.CommonData;
using WellaBex.CommonData.DataManagement;

namespace WellaBex.BusinessLayer
{
    public interface ISessionOwnershipManager
    {
        CheckCanPerformAttemptResult IsOwnerOfAccount(Guid accountId, OwnershipMode mode);
        CheckCanPerformAttemptResult IsOwnerOfContact(Guid contactId, OwnershipMode mode);
        CheckCanPerformAttemptResult IsOwnerOfAccount(IAccountRefObject accountObject, OwnershipMode mode);
        CheckCanPerformAttemptResult IsOwnerOfContact(IContactRefObject contactObject, OwnershipMode mode);

        CheckOwnerResult IsOwner(Object obj, ObjectTypeID objectType, OwnershipMode mode);
        CheckOwnerResult IsOwner(Object obj, ObjectTypeID objectType, OwnershipMode mode, bool omitFailures);
        IEnumerable<CheckOwnerResult> IsOwnerChain(Object obj, ObjectTypeID objectType, OwnershipMode mode, bool omitFailures);
    }
}
