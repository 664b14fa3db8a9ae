using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// The outcome of sending one e-mail.
    /// </summary>
    [DataContract(Name = "SendEmailResponse", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook")]
    public class SendEmailResponse
    {
        [DataMember]
        public bool Ok { get; set; }

        [DataMember]
        public SendEmailErrorCode ErrorCode { get; set; }

        [DataMember]
        public string Error { get; set; }

        [DataMember]
        public DateTime Date { get; set; }

        [DataMember]
        public string MessagePath { get; set; }
    }
}
