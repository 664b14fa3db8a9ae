using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// A date that may be missing, and whether it was set at all: an unset value leaves the
    /// receiving side's date alone, a set null value clears it. Utc, when given, is the same moment in UTC.
    /// </summary>
    [DataContract(Name = "NullableDate", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public struct NullableDate
    {
        [DataMember]
        public DateTime? DateTime { get; set; }

        [DataMember]
        public bool Set { get; set; }

        [DataMember]
        public DateTime? Utc { get; set; }
    }
}
