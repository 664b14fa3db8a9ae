/*
 * Data contract saying whether the object with Id was deleted and, optionally, when; all three
 * properties are serialized members.
 */
using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    [DataContract]
    public class ApiDeletionInfo
    {
        [DataMember]
        public Guid Id { get; set; }
        [DataMember]
        public DateTime? DeletedOn { get; set; }
        [DataMember]
        public bool Deleted { get; set; }
    }
}
