using System.CodeDom.Compiler;
using System.Runtime.Serialization;
using System.ServiceModel;


namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    [GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [DataContractAttribute(Name = "Importance", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public enum Importance
    {

        [EnumMemberAttribute()]
        Low,

        [EnumMemberAttribute()]
        Normal,

        [EnumMemberAttribute()]
        High,
    }
}
