using System;
using System.Collections.Generic;

namespace WellaBex.Integration.ApiSyncClient.Factories
{
    /// <summary>
    /// Restrictions given by a list of visible ids: no list means unrestricted, an empty list
    /// means nothing is visible.
    /// </summary>
    [Serializable]
    public class PermissionRestrictionsByList : IPermissionRestrictions
    {
        private readonly HashSet<Guid> ids;

        private PermissionRestrictionsByList(HashSet<Guid> ids)
        {
            this.ids = ids;
        }

        public static PermissionRestrictionsByList CreateUnrestricted()
        {
            return new PermissionRestrictionsByList(null);
        }

        public PermissionRestricted PermissionRestricted
        {
            get
            {
                if (ids == null) return PermissionRestricted.Unrestricted;
                if (ids.Count == 0) return PermissionRestricted.All;
                return PermissionRestricted.Some;
            }
        }

        public bool Contains(Guid id)
        {
            return ids == null || ids.Contains(id);
        }

        public HashSet<Guid> GetIds()
        {
            return ids;
        }
    }
}
