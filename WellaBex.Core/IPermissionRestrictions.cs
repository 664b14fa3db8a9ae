using System;
using System.Collections.Generic;

namespace WellaBex
{
    /// <summary>
    /// The ids of one kind (accounts, contacts, users) a user may see.
    /// </summary>
    public interface IPermissionRestrictions
    {
        PermissionRestricted PermissionRestricted { get; }

        bool Contains(Guid id);

        /// <summary>
        /// The visible ids; null when nothing is restricted.
        /// </summary>
        HashSet<Guid> GetIds();
    }
}
