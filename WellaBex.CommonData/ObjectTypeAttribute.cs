/*
 * Marks a class with an ObjectTypeID given as GUID text, a Guid or a KnownObjectType; the text
 * form throws when it is not a valid GUID.
 */
using System;

namespace WellaBex.CommonData
{
    [Serializable]
    [AttributeUsage(AttributeTargets.Class)]
    public sealed class ObjectTypeAttribute : Attribute
    {
        public ObjectTypeID ID { get; set; }

        public ObjectTypeAttribute(string guid)
        {
            ID = (ObjectTypeID)new Guid(guid);
        }
        public ObjectTypeAttribute(Guid typeID)
        {
            ID = new ObjectTypeID(typeID);
        }
        public ObjectTypeAttribute(KnownObjectType typeID)
        {
            ID = new ObjectTypeID(typeID);
        }
    }
}
