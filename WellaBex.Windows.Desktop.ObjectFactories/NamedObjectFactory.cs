/*
 * Serves named objects through the common-data factory interface. Reads go through the business
 * layer and come back as CNamedObject. Save and Insert write through the TNamedObjects table class
 * with the caller's audit info. A failed write throws InvalidOperationException instead of
 * returning a failed ValidationResult, so any returned result is a success.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;
using WellaBex.DataLayer;
using BO = WellaBex.BusinessLayer;

namespace WellaBex.Windows.Desktop.ObjectFactories
{
    [DefaultService(typeof(INamedObjectFactory))]
    public class NamedObjectFactory : INamedObjectFactory
    {
        public System.Collections.Generic.IEnumerable<CNamedObject> ReadByType(Guid objectType, bool enabledOnly)
        {
            // The Guid is cast to ObjectTypeID, and each business object is converted to common
            // data lazily as the sequence is enumerated.
            return BO.NamedObjects.GetNamedObjects((ObjectTypeID)objectType, enabledOnly).Select(n => n.ToCommonData());
        }

        public string GetName(Guid id)
        {
            var obj = this.Load(id).Unwrap();
            return (obj != null) ? obj.Name : null;
        }

        /// <summary>
        /// Save upserts, whereas Insert only inserts.
        /// </summary>
        public ValidationResult Save(IObjectWrapper<CNamedObject> value)
        {
            TNamedObjects obj = new TNamedObjects();
            obj.CommonObject = value.CommonObject;
            if (!obj.Upsert(value.AuditInfo))
                throw new InvalidOperationException("Unable to save object");
            return ValidationResult.BuildSuccess();
        }

        public IObjectWrapper<CNamedObject> Load(Guid id)
        {
            BO.NamedObject no = BO.NamedObject.GetNamedObject(id);
            // A missing object still goes through WrapCommon, with null for both the object and
            // the audit info.
            return (no == null ? null : no.ToCommonData()).WrapCommon(no as IHasAuditInfo);
        }

        public IObjectWrapper<CNamedObject> CreateStub(Guid id)
        {
            // Only Id is set; nothing is read or written.
            return new CNamedObject() { Id = id }.WrapCommon();
        }

        public ValidationResult Insert(IObjectWrapper<CNamedObject> value)
        {
            TNamedObjects obj = new TNamedObjects();
            obj.CommonObject = value.CommonObject;
            if (!obj.Insert(value.AuditInfo))
                throw new InvalidOperationException("Unable to save object");
            return ValidationResult.BuildSuccess();
        }
    }
}
