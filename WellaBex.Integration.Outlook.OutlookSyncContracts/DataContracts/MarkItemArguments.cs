using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// Marks an Outlook item with the CRM object (id and type) it was filed to, plus notes.
    /// </summary>
    [DataContract(Name = "MarkItemArguments", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public class MarkItemArguments
    {
        [DataMember]
        public OutlookItemId ItemId { get; set; }

        [DataMember]
        public Guid Id { get; set; }

        [DataMember]
        public Guid TypeId { get; set; }

        [DataMember]
        public string Notes { get; set; }
    }
}
