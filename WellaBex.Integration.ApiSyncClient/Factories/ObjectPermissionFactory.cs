/*
 * Reads object permissions from the API as common data. Lookups by filters use a direct query
 * path, and single items are loaded by id and wrapped. Create, save and insert throw
 * NotImplementedException.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;
using WellaBex.CommonData.DataValidation;
using WellaBex.Integration.ApiSyncClient.ApiObjects;

namespace WellaBex.Integration.ApiSyncClient.Factories
{
    [DefaultService(typeof(IObjectPermissionFactory), true)]
    public class ObjectPermissionFactory : IObjectPermissionFactory
    {
        /// <summary>
        /// A new worker is built on every access, so nothing is shared between calls.
        /// </summary>
        ApiSyncWorkerBase<ApiObjectPermission> worker
        {
            get
            {
                return new ApiSyncWorkerBase<ApiObjectPermission>("objectpermissions", "");
            }
        }

        public IEnumerable<CObjectPermission> ReadPermissions(Guid? objectId, Guid? permissionId, Guid[] userIds)
        {
            // Each filter is appended only when given. For example, an object id and two user ids
            // give "/read?objectId=<id>&userIds=[<id1>,<id2>]".
            var sb = new StringBuilder("/read?");
            if (objectId != null)
            {
                sb.Append("objectId=" + objectId.Value.ToString());
            }
            if (permissionId != null)
            {
                sb.Append("&permissionId=");
                sb.Append(permissionId.Value.ToString());
            }

            if (userIds != null)
            {
                sb.Append("&userIds=[");
                sb.Append(string.Join(",", userIds));
                sb.Append("]");
            }

            return (from c in worker.DirectQuery(sb.ToString()) select c.CommonData);
        }

        public IObjectWrapper<CObjectPermission> CreateStub(Guid id)
        {
            throw new NotImplementedException();
        }

        public ValidationResult Save(IObjectWrapper<CObjectPermission> value)
        {
            throw new NotImplementedException();
        }

        public ValidationResult Insert(IObjectWrapper<CObjectPermission> value)
        {
            throw new NotImplementedException();
        }

        public IObjectWrapper<CObjectPermission> Load(Guid id)
        {
            var p = worker.LoadFromDatabase(id);

            // Wrap is given null when no permission is found for the id.
            return Wrap(p == null ? null : p.CommonData);
        }

        public IObjectWrapper<CObjectPermission> Wrap(CObjectPermission value)
        {
            return value.WrapCommon();
        }
    }


}
