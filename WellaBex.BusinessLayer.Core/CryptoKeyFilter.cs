/*
 * Lists the crypto keys a user may read, registered as the default ICryptoKeyFilter service. Each
 * stored key is checked against the user's read permission, then given its display name before
 * being yielded lazily.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;

namespace WellaBex.BusinessLayer
{
    [DefaultService(typeof(ICryptoKeyFilter))]
    public class CryptoKeyFilter : ICryptoKeyFilter
    {
        public IEnumerable<CryptoKeyInfo> GetKeysForUser(Guid userId, bool includeDeleted)
        {
            ICryptoKeyStorageFactory keyFactory;
            GCF.GetService(out keyFactory);
            INamedObjectFactory nameFactory;
            GCF.GetService(out nameFactory);
            // A null result from HasAccess counts as no access.
            foreach (var key in from k in keyFactory.GetAllKeys() let perm = ObjectPermissions.ReadForObject(k.Id, ObjectTypeID.CryptoKeyID, false) where (perm.HasAccess(userId) ?? false) select k)
            {
                string name = nameFactory.GetName(key.Id);
                if (!string.IsNullOrEmpty(name))
                    key.Name = name;

                // A key whose name comes back null is returned only when includeDeleted is set.
                if (includeDeleted || name != null)
                    yield return key;
            }
        }

        public bool HasKeysForUser(Guid userId)
        {
            // Any stops at the first permitted key.
            return GetKeysForUser(userId, false).Any();
        }
    }
}
