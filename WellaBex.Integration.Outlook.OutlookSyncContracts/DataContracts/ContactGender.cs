namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    using System.CodeDom.Compiler;
    using System.Runtime.Serialization;

    [GeneratedCode("System.Runtime.Serialization", "4.0.0.0")]
    [DataContract(Name = "ContactGender", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public enum ContactGender : int
    {
        [EnumMember]
        Unspecified = 0,
        [EnumMember]
        Female = 1,
        [EnumMember]
        Male = 2,
    }
}
