using System;
using System.Runtime.Serialization;
using System.CodeDom.Compiler;
using System.ServiceModel;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    [GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0")]
    [DataContractAttribute(Name = "MeetingStatus", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    [FlagsAttribute()]
    public enum MeetingStatus
    {

        [EnumMemberAttribute()]
        NonMeeting = 0,

        [EnumMemberAttribute()]
        Meeting = 1,

        [EnumMemberAttribute()]
        Received = 3,

        [EnumMemberAttribute()]
        Canceled = 5,

        [EnumMemberAttribute()]
        ReceivedAndCanceled = 7,
    }
}
