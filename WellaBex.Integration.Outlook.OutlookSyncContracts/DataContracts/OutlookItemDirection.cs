/*
 * Lists three directions for an Outlook item, serialized as a data contract under the
 * WellaBex.Application schema namespace rather than the OutlookSync one.
 */
using System.Runtime.Serialization;
using System.CodeDom.Compiler;
using System.ServiceModel;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    [DataContractAttribute(Name = "OutlookItemDirection", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Application")]
    public enum OutlookItemDirection
    {

        [EnumMemberAttribute()]
        Unknown,

        [EnumMemberAttribute()]
        Inbound,

        [EnumMemberAttribute()]
        Outbound,
    }
}
