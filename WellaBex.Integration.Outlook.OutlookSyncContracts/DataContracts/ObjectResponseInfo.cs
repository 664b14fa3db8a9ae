using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// The Outlook worker's answer to an update: ids found deleted in Outlook, and the last-updated
    /// time of each updated item in the order sent.
    /// </summary>
    [DataContract(Name = "ObjectResponseInfo", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public class ObjectResponseInfo
    {
        [DataMember]
        public Guid[] Deleted { get; set; }

        [DataMember]
        public DateTime[] LastUpdated { get; set; }
    }
}
