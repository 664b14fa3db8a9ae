/*
 * Lists a user's crypto keys, optionally including deleted ones, or reports whether any exist.
 */
using System;
using System.Collections.Generic;

namespace WellaBex.BusinessLayer
{
    public interface ICryptoKeyFilter
    {
        IEnumerable<CryptoKeyInfo> GetKeysForUser(Guid userId, bool includeDeleted);
        bool HasKeysForUser(Guid userId);
    }
}
