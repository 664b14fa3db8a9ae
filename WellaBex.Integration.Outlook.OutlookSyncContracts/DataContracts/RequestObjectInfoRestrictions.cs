using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// Limits which Outlook items are requested: a UTC date window and the anchor of the last
    /// incremental sync (only items changed after it).
    /// </summary>
    [DataContract(Name = "RequestObjectInfoRestrictions", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public class RequestObjectInfoRestrictions
    {
        [DataMember]
        public DateTime? DateMinUtc { get; set; }

        [DataMember]
        public DateTime? DateMaxUtc { get; set; }

        [DataMember]
        public DateTime? IncrementalAnchor { get; set; }
    }
}
