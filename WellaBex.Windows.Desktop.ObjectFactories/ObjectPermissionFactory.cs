/*
 * Reads and writes object permission rows through the TObjectPermissions table class and hands
 * them out as CObjectPermission. Reads wrap the query in a SafeExclusiveDataReader inside a using
 * block, so the reader is disposed once enumeration ends or Load returns. Save upserts and Insert
 * only inserts; both throw InvalidOperationException when the write reports false.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;
using WellaBex.DataLayer;
using WellaBex.BusinessLayer;

namespace WellaBex.Windows.Desktop.ObjectFactories
{
    [DefaultService(typeof(IObjectPermissionFactory))]
    public class ObjectPermissionFactory : IObjectPermissionFactory
    {
        /// <summary>
        /// Any of the three filters may be null. Rows are also filtered in memory, so with a
        /// non-null userIds only rows whose UserID is in it are yielded; userIds {A} drops a row
        /// for user B. As an iterator, it reads nothing until enumeration starts, and stopping
        /// early disposes the reader.
        /// </summary>
        public IEnumerable<CObjectPermission> ReadPermissions(Guid? objectId, Guid? permissionId, Guid[] userIds)
        {
            using (var dr = new SafeExclusiveDataReader(TObjectPermissions.SelectByID(null, objectId, permissionId, userIds)))
            {
                while (dr.Read())
                {
                    TObjectPermissions perm = new TObjectPermissions(dr);
                    if (userIds == null || userIds.Contains(perm.UserID))
                        yield return perm.CommonData;
                }
            }
        }

        public ValidationResult Save(IObjectWrapper<CObjectPermission> value)
        {
            TObjectPermissions obj = new TObjectPermissions();
            obj.CommonData = value.CommonObject;
            if (!obj.Upsert(value.AuditInfo))
                throw new InvalidOperationException("Unable to save");
            return ValidationResult.BuildSuccess();
        }

        public IObjectWrapper<CObjectPermission> Load(Guid id)
        {
            using (var dr = new SafeExclusiveDataReader(TObjectPermissions.SelectByID(id, null, null, null)))
                if (dr.Read())
                {
                    var row = new TObjectPermissions(dr);
                    // Only the first row is used, and its audit info is read from the same reader
                    // row.
                    return row.CommonData.WrapCommon(dr.ReadAuditInfo());
                }
            return null;
        }

        public IObjectWrapper<CObjectPermission> CreateStub(Guid id)
        {
            return new CObjectPermission { Id = id }.WrapCommon();
        }

        public ValidationResult Insert(IObjectWrapper<CObjectPermission> value)
        {
            TObjectPermissions obj = new TObjectPermissions();
            obj.CommonData = value.CommonObject;
            if (!obj.Insert(value.AuditInfo))
                throw new InvalidOperationException("Unable to save");
            return ValidationResult.BuildSuccess();
        }

        public IObjectWrapper<CObjectPermission> Wrap(CObjectPermission value)
        {
            return value.WrapCommon();
        }
    }
}
