using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// An e-mail to one address; the sent message may be saved to a file, with or without its
    /// attachments.
    /// </summary>
    [DataContract(Name = "EmailContact", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook")]
    public class EmailContact : EmailMessageBase
    {
        [DataMember]
        public string Email { get; set; }

        [DataMember]
        public string SaveMessageFileTo { get; set; }

        [DataMember]
        public bool SaveMessageWithoutAttachments { get; set; }
    }
}
