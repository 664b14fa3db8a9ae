using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// Locates an Outlook item by its entry id within a message store.
    /// </summary>
    [DataContract(Name = "OutlookItemId", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public class OutlookItemId
    {
        [DataMember]
        public string EntryId { get; set; }

        [DataMember]
        public string StoreId { get; set; }
    }
}
