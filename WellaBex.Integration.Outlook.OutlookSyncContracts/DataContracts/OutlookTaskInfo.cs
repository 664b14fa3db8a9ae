using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// An Outlook task as exchanged with the sync worker.
    /// </summary>
    [DataContract(Name = "OutlookTaskInfo", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public class OutlookTaskInfo : OutlookItemBase
    {
        [DataMember]
        public string Subject { get; set; }

        [DataMember]
        public string Body { get; set; }

        [DataMember]
        public NullableDate StartDate { get; set; }

        [DataMember]
        public NullableDate DueDate { get; set; }

        [DataMember]
        public NullableDate DateCompleted { get; set; }

        [DataMember]
        public TaskStatus Status { get; set; }

        [DataMember]
        public Importance? Importance { get; set; }

        [DataMember]
        public Sensitivity? Sensitivity { get; set; }

        public override string ObjectName
        {
            get { return Subject; }
        }
    }
}
