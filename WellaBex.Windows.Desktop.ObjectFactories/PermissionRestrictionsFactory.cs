/*
 * Builds a user's permission restrictions as a set of allowed ids taken from DatabaseHelper, with
 * separate lists for accounts, contacts and accountable users.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using WellaBex.BusinessLayer;
using WellaBex.DataLayer;

namespace WellaBex.Windows.Desktop.ObjectFactories
{
    [DefaultService(typeof(IPermissionRestrictionsFactory))]
    public class PermissionRestrictionsFactory : IPermissionRestrictionsFactory
    {
        IPermissionRestrictions CreateRestrictions(HashSet<Guid> ids)
        {
          return new PermissionRestrictions { Ids = ids };
        }

        public IPermissionRestrictions GetForAccounts(Guid userId)
        {
            return CreateRestrictions(DatabaseHelper.GetUserAccountIdList(userId));
        }

        public IPermissionRestrictions GetForContacts(Guid userId)
        {
            return CreateRestrictions(DatabaseHelper.GetUserContactIdList(userId));
        }

        public IPermissionRestrictions GetAccountableUsers(Guid userId)
        {
            return CreateRestrictions(DatabaseHelper.GetUserIdList(userId));
        }
    }

    /// <summary>
    /// A null Ids means unrestricted: Contains is true for every id and the level is None. An empty
    /// set gives Full, where Contains is false for every id. Otherwise the level is Restricted, so
    /// Ids {A} accepts A and rejects B.
    /// </summary>
    [Serializable]
    public struct PermissionRestrictions : IPermissionRestrictions
    {
        public HashSet<Guid> Ids { get; set; }

        public bool Contains(Guid id)
        {
            return Ids == null || Ids.Contains(id);
        }

        public HashSet<Guid> GetIds()
        {
            // Returns the set itself, so changes a caller makes to it show through Contains.
            return Ids;
        }

        public PermissionRestricted PermissionRestricted
        {
            get
            {
                if (Ids == null) return PermissionRestricted.None;
                if (Ids.Count == 0) return PermissionRestricted.Full;
                return PermissionRestricted.Restricted;
            }
        }
    }

}
