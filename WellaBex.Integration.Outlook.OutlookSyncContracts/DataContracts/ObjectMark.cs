using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// Sync state of an Outlook item: unchanged since the last sync, new to both sides, or changed.
    /// </summary>
    [DataContract(Name = "ObjectMark", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Application")]
    public enum ObjectMark
    {
        [EnumMember]
        Unchanged,

        [EnumMember]
        Created,

        [EnumMember]
        Changed
    }
}
