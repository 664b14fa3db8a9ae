using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// An e-mail address with its display name.
    /// </summary>
    [DataContract(Name = "EmailRecipientInfo", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public class EmailRecipientInfo
    {
        [DataMember]
        public string Email { get; set; }

        [DataMember]
        public string Name { get; set; }
    }
}
