using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// Content shared by outgoing e-mails and meeting requests.
    /// </summary>
    [KnownType(typeof(EmailContact))]
    [KnownType(typeof(MeetingRequest))]
    [DataContract(Name = "EmailMessageBase", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook")]
    public class EmailMessageBase
    {
        [DataMember]
        public string Subject { get; set; }

        [DataMember]
        public string PlainBody { get; set; }

        [DataMember]
        public string HtmlBody { get; set; }

        [DataMember]
        public FileData[] Attachments { get; set; }

        [DataMember]
        public FileData[] Images { get; set; }
    }
}
