using System;
using System.Collections.Generic;

using WellaBex;
using System.Security;

namespace WellaBex.CommonData.DataFactory
{
    /// <summary>
    /// This interface defines the data factory object used for Creating, Loading, Saving and
    /// Deleting an object's permission.
    /// </summary>
    public interface IObjectPermissionFactory : ICommonObjectFactory<CObjectPermission>
    {
        /// <summary>
        /// Every argument narrows the search. Nulls presumably mean no filter on that argument.
        /// </summary>
        IEnumerable<CObjectPermission> ReadPermissions(Guid? objectId, Guid? permissionId, Guid[] userIds);

        /// <summary>
        /// Wraps a permission so it can be passed to Save. CObjectPermission.Update depends on
        /// this.
        /// </summary>
        IObjectWrapper<CObjectPermission> Wrap(CObjectPermission value);
    }
}
