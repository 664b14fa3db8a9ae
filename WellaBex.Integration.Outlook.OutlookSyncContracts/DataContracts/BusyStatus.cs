namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    using System.CodeDom.Compiler;
    using System.Runtime.Serialization;

    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    [DataContract(Name = "BusyStatus", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public enum BusyStatus : int
    {
        [EnumMember]
        Free = 0,
        [EnumMember]
        Tentative = 1,
        [EnumMember]
        Busy = 2,
        [EnumMember]
        OutOfOffice = 3,
    }
}
