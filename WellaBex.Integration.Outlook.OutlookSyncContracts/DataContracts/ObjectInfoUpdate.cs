using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// Instructions sent with items to update in Outlook for one item type.
    /// </summary>
    [DataContract(Name = "ObjectInfoUpdate", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public class ObjectInfoUpdate
    {
        [DataMember]
        public RequestObjectInfoRestrictions Restrictions { get; set; }

        [DataMember]
        public DeleteOutlookItem[] DeleteObjects { get; set; }

        [DataMember]
        public Guid[] AcknowlegdeObjects { get; set; }

        [DataMember]
        public bool BlockCreateNewObjects { get; set; }

        [DataMember]
        public bool CollectDeletedObjects { get; set; }
    }
}
