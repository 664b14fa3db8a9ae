/*
 * Named-object record from the API; its CommonData property copies the fields into a new
 * CNamedObject on every read. Id can be assigned through SetId from IHasIdSettable as well as
 * through the property setter.
 */
using System;

using WellaBex.CommonData;

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    public class ApiNamedObject : IHasIdSettable
    {
        public Guid ObjectTypeID { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
        public Int16 Order { get; set; }
        public bool Enabled { get; set; }
        public Guid? OwnerUserID { get; set; }
        public string SourceID { get; set; }
        public DateTime? DeletedOn { get; set; }
        /// <summary>
        /// LastEditDate and CreationDate are not copied into CNamedObject.
        /// </summary>
        public DateTime LastEditDate { get; set; }
        public DateTime CreationDate { get; set; }
        public string XmlData { get; set; }
        public string Code { get; set; }

        public Guid Id { get; set; }
        public Guid? ParentObjectID { get; set; }

        public void SetId(Guid id)
        {
            Id = id;
        }

        /// <summary>
        /// Builds a fresh instance on each read, so edits to the result do not flow back here; the
        /// ID-suffixed names map to Id-suffixed ones, for example ObjectTypeID to ObjectTypeId.
        /// </summary>
        public CNamedObject CommonData
        {
            get
            {
                return new CNamedObject
                {
                    Code = Code,
                    DeletedOn = DeletedOn,
                    Description = Description,
                    Enabled = Enabled,
                    Id = Id,
                    Name = Name,
                    ObjectTypeId = ObjectTypeID,
                    Order = Order,
                    OwnerUserId = OwnerUserID,
                    ParentObjectId = ParentObjectID,
                    SourceId = SourceID,
                    XmlData = XmlData
                };
            }
        }
    }
}
