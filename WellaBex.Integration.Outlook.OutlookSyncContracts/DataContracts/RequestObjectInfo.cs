using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// What the client asks the Outlook worker for, per item type.
    /// </summary>
    [DataContract(Name = "RequestObjectInfo", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public class RequestObjectInfo
    {
        [DataMember]
        public RequestObjectInfoRestrictions Restrictions { get; set; }

        [DataMember]
        public string[] CustomPropertyNames { get; set; }

        [DataMember]
        public bool RequestNewItems { get; set; }

        [DataMember]
        public bool RequestDeletedItems { get; set; }

        /// <summary>
        /// Whether a CRM date (local time unless marked UTC) lies in the requested UTC window, bounds
        /// included; a missing bound, or no restrictions, leaves that side open.
        /// </summary>
        public bool IsMatch(DateTime date)
        {
            if (Restrictions == null)
                return true;
            DateTime utc = date.Kind == DateTimeKind.Utc ? date : date.ToUniversalTime();
            return (Restrictions.DateMinUtc == null || utc >= Restrictions.DateMinUtc.Value)
                && (Restrictions.DateMaxUtc == null || utc <= Restrictions.DateMaxUtc.Value);
        }
    }
}
