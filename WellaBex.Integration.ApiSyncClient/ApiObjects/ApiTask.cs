using System;
using System.Xml.Serialization;
using Newtonsoft.Json;

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    /// <summary>
    /// A task or, with IsCalendar, a calendar entry, as the synctasks controller sends it;
    /// TaskId is its key.
    /// </summary>
    public class ApiTask : IHasIdSettable, IHasSyncIds
    {
        public Guid TaskId { get; set; }
        public bool IsCalendar { get; set; }
        public string NameSubject { get; set; }
        public string Notes { get; set; }
        public string Location { get; set; }
        public string Status { get; set; }
        public Guid? ContactId { get; set; }
        public DateTime? StartDate { get; set; }
        public DateTime? EndDate { get; set; }
        public DateTime DueDate { get; set; }
        public DateTime? CompleteDate { get; set; }
        public bool? AllDayEvent { get; set; }
        public bool? ReminderEnabled { get; set; }

        /// <summary>
        /// Minutes before the start.
        /// </summary>
        public int? ReminderInterval { get; set; }

        public DateTime LastEditDate { get; set; }
        public ApiTaskAnchorInfo AnchorInfo { get; set; }
        public ApiSyncId[] SyncIds { get; set; }

        [JsonIgnore, XmlIgnore]
        public Guid Id
        {
            get { return TaskId; }
        }

        public void SetId(Guid id)
        {
            TaskId = id;
        }
    }
}
