using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// Version of the Outlook sync worker's protocol; 2 and above queue GetItems as
    /// GetItemsPrepare/GetItemsPick.
    /// </summary>
    [DataContract(Name = "OutlookSyncVersionInfo", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public class OutlookSyncVersionInfo
    {
        [DataMember]
        public int SeqVersion { get; set; }
    }
}
