using System;
using System.Collections.Generic;
using System.Linq;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
    /// <summary>
    /// Items read from Outlook, and those found deleted there, per item type. A null array means the
    /// type was not requested. When the worker hands them out in batches, IsFinal marks the last.
    /// </summary>
    [DataContract(Name = "OutlookItems", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.Integration.Outlook.OutlookSync")]
    public class OutlookItems
    {
        [DataMember]
        public OutlookContactInfo[] Contacts { get; set; }

        [DataMember]
        public OutlookTaskInfo[] Tasks { get; set; }

        [DataMember]
        public OutlookAppointmentInfo[] Appointments { get; set; }

        [DataMember]
        public OutlookContactInfo[] DeletedContacts { get; set; }

        [DataMember]
        public OutlookTaskInfo[] DeletedTasks { get; set; }

        [DataMember]
        public OutlookAppointmentInfo[] DeletedAppointments { get; set; }

        [DataMember]
        public bool IsFinal { get; set; }

        /// <summary>
        /// Joins batches in order into one final set; a type stays null only when every batch left it null.
        /// </summary>
        public static OutlookItems Merge(IEnumerable<OutlookItems> batches)
        {
            List<OutlookItems> list = batches.Where(b => b != null).ToList();
            return new OutlookItems
            {
                Contacts = Join(list.Select(b => b.Contacts)),
                Tasks = Join(list.Select(b => b.Tasks)),
                Appointments = Join(list.Select(b => b.Appointments)),
                DeletedContacts = Join(list.Select(b => b.DeletedContacts)),
                DeletedTasks = Join(list.Select(b => b.DeletedTasks)),
                DeletedAppointments = Join(list.Select(b => b.DeletedAppointments)),
                IsFinal = true
            };
        }

        private static T[] Join<T>(IEnumerable<T[]> parts)
        {
            T[][] present = parts.Where(p => p != null).ToArray();
            return present.Length == 0 ? null : present.SelectMany(p => p).ToArray();
        }
    }
}
