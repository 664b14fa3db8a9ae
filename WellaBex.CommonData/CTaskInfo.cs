/*
 * Serializable task record: Id is a read-only alias of TaskId, and through IContactRefObject a
 * missing contact becomes Guid.Empty; Clone makes a shallow copy.
 */
using System;

namespace WellaBex.CommonData
{
    [Serializable]
    public class CTaskInfo: IHasId, IHasName, IContactRefObject, IHasOwner
    {
        public CTaskInfo Clone()
        {
            return (CTaskInfo)this.MemberwiseClone();
        }

        public Guid TaskId { get; set; }
        public String Name { get; set; }
        public Guid? ContactId { get; set; }
        Guid IContactRefObject.ContactId { get { return ContactId ?? Guid.Empty;} }
        public Guid Id { get { return TaskId; } }
        public Guid OwnerId { get; set; }
        public Guid? SourceObjectId { get; set; }
        public Guid? SourceObjectTypeId { get; set; }
    }
}
