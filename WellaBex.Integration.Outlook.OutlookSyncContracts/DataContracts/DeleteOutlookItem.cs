using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// An item to delete in Outlook: by its CRM id, or by its Outlook entry and store ids when
    /// the id is empty.
    /// </summary>
    [DataContract(Name = "DeleteOutlookItem", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public class DeleteOutlookItem
    {
        [DataMember]
        public Guid ID { get; set; }

        [DataMember]
        public string EntryID { get; set; }

        [DataMember]
        public string StoreID { get; set; }

        [DataMember]
        public DateTime LastUpdatedUtc { get; set; }
    }
}
