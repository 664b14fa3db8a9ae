using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// A meeting or task request to send through Outlook.
    /// </summary>
    [DataContract(Name = "MeetingRequest", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook")]
    public class MeetingRequest : EmailMessageBase
    {
        [DataMember]
        public EmailRecipientInfo[] RequiredAttendees { get; set; }

        [DataMember]
        public EmailRecipientInfo[] OptionalAttendees { get; set; }

        [DataMember]
        public EmailRecipientInfo[] Resources { get; set; }

        [DataMember]
        public string Location { get; set; }

        [DataMember]
        public DateTime Start { get; set; }

        [DataMember]
        public DateTime End { get; set; }

        [DataMember]
        public bool AllDayEvent { get; set; }

        [DataMember]
        public RequestType RequestType { get; set; }
    }
}
