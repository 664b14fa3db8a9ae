/*
 * Object permission record from the API that maps to CObjectPermission and exposes its ID through
 * explicitly implemented IHasIdSettable and IHasId members.
 */
using System;

using WellaBex.CommonData;

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    public class ApiObjectPermission : IHasIdSettable
    {
        public Guid ID { get; set; }
        public Guid ObjectID { get; set; }
        public Guid PermissionID { get; set; }
        public Guid? ArgumentID { get; set; }
        /// <summary>
        /// Kept as a byte and cast to ObjectPermissionMode in CommonData, so any byte value passes
        /// even when the enum defines no member for it.
        /// </summary>
        public byte Enabled { get; set; }
        public Guid UserID { get; set; }
     

        /// <summary>
        /// Reachable only through the interface, because the implementation is explicit.
        /// </summary>
        void IHasIdSettable.SetId(Guid id)
        {
            ID = id;
        }

        Guid IHasId.Id
        {
            get { return ID; }
        }

        public CObjectPermission CommonData
        {
            get
            {
                return new CObjectPermission
                    {
                        ArgumentId = ArgumentID,
                        Enabled = (ObjectPermissionMode) Enabled,
                        Id = ID,
                        ObjectId = ObjectID,
                        PermissionId = PermissionID,
                        UserId= UserID,
                    };
            }
        }
    }
}
