using System.Runtime.Serialization;
using System.CodeDom.Compiler;
using System.ServiceModel;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    [GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [DataContractAttribute(Name = "MailingAddressType", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public enum MailingAddressType
    {

        [EnumMemberAttribute()]
        None,

        [EnumMemberAttribute()]
        Home,

        [EnumMemberAttribute()]
        Business,

        [EnumMemberAttribute()]
        Other,
    }
}
