namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    using System.CodeDom.Compiler;
    using System.Runtime.Serialization;

    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    [DataContract(Name = "AvailableFunctionality", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook")]
    [System.Flags]
    public enum AvailableFunctionality : int
    {
        [EnumMember]
        None = 0,
        [EnumMember]
        SendEmails = 1,
        [EnumMember]
        GetEmptyEmails = 2,
        [EnumMember]
        GetSelectedObjects = 4,
        [EnumMember]
        Outlook = 7,
        [EnumMember]
        PartialGetItems = 8,
    }
}
