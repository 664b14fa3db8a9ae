using System.Runtime.Serialization;
using System.CodeDom.Compiler;
using System.ServiceModel;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    [GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [DataContractAttribute(Name = "TaskStatus", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public enum TaskStatus
    {

        [EnumMemberAttribute()]
        Complete = 2,

        [EnumMemberAttribute()]
        Deferred = 4,

        [EnumMemberAttribute()]
        InProgress = 1,

        [EnumMemberAttribute()]
        NotStarted = 0,

        [EnumMemberAttribute()]
        Waiting = 3,
    }
}
