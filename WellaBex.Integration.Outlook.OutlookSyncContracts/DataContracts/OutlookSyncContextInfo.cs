using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// Identifies a sync context (for example the local database path or storage folder).
    /// </summary>
    [DataContract(Name = "OutlookSyncContextInfo", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public class OutlookSyncContextInfo
    {
        [DataMember]
        public string Url { get; set; }
    }
}
