using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// An e-mail selected in Outlook, saved as a message file (and its attachments as files) for
    /// filing in the CRM.
    /// </summary>
    [DataContract(Name = "GetSelectedEmailsResponse", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook")]
    public class GetSelectedEmailsResponse
    {
        [DataMember]
        public bool ValidEmail { get; set; }

        [DataMember]
        public OutlookItemId ItemId { get; set; }

        [DataMember]
        public string Subject { get; set; }

        [DataMember]
        public string Body { get; set; }

        [DataMember]
        public DateTime SentOn { get; set; }

        [DataMember]
        public EmailRecipientInfo From { get; set; }

        [DataMember]
        public EmailRecipientInfo[] ToCcBcc { get; set; }

        [DataMember]
        public bool IsInbound { get; set; }

        [DataMember]
        public string MessagePath { get; set; }

        [DataMember]
        public string[] Attachments { get; set; }

        [DataMember]
        public string Tag { get; set; }
    }
}
