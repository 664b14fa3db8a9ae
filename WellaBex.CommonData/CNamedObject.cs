/*
 * Serializable record for a named, ordered object with type, owner, parent and deletion data,
 * exposed through several identity interfaces; Clone makes a shallow copy.
 */
using System;
namespace WellaBex.CommonData
{
    [Serializable]
    public sealed class CNamedObject : IHasId, IHasName, IHasParentId, IHasOrder
    {
        public CNamedObject Clone()
        {
            return (CNamedObject)this.MemberwiseClone();
        }

        public String Name { get; set; }
        public Guid Id { get; set; }
        public Guid ObjectTypeId { get; set; }
        public String Description { get; set; }
        public Int16 Order { get; set; }
        public Boolean Enabled { get; set; }
        public Guid? OwnerUserId { get; set; }
        public String SourceId { get; set; }
        public DateTime? DeletedOn { get; set; }
        public String XmlData { get; set; }
        public String Code { get; set; }
        public Guid? ParentObjectId { get; set; }
        /// <summary>
        /// Through IHasParentId a missing parent is reported as Guid.Empty rather than null.
        /// </summary>
        Guid IHasParentId.ParentId { get { return ParentObjectId ?? Guid.Empty; } }
        /// <summary>
        /// Widens the Int16 Order to Int32 for IHasOrder, so values stay within -32768..32767.
        /// </summary>
        Int32 IHasOrder.Order { get { return this.Order;  } }
    }
}
