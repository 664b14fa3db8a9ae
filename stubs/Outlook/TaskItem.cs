// Stand-in for an Outlook task (TaskItem) of the store stand-in; it also implements WellaBex's own _TaskItem view.
// Properties are the item's MAPI properties by name; an unset date reads as Outlook's "none" (1 Jan 4501).
using System;
using Redemption.Store;
using WellaBex.Integration.Outlook.ComImport;

namespace Microsoft.Office.Interop.Outlook
{
    public class TaskItem : OutlookItem, _TaskItem
    {
        internal TaskItem(NameSpace session, MapiItemData data) : base(session, data)
        {
        }

        public override int Class { get { return 48; } }

        /// <summary>Makes the task a task request to be sent to its recipients.</summary>
        public _TaskItem Assign()
        {
            Set("TaskRequest", true);
            return this;
        }

        /// <summary>Sending a task request saves the task and files the request in Sent Items.</summary>
        protected override MapiItemData SentMessageData()
        {
            base.SentMessageData();
            Save();
            var request = MapiData.Copy();
            request.Set("MessageClass", "IPM.TaskRequest");
            return request;
        }

        public int ActualWork { get { return Get<int>("ActualWork"); } set { Set("ActualWork", value); } }
        public string BillingInformation { get { return Get<string>("BillingInformation"); } set { Set("BillingInformation", value); } }
        public string CardData { get { return Get<string>("CardData"); } set { Set("CardData", value); } }
        public string Companies { get { return Get<string>("Companies"); } set { Set("Companies", value); } }
        public bool Complete { get { return Get<bool>("Complete"); } set { Set("Complete", value); } }
        public string ContactNames { get { return Get<string>("ContactNames"); } set { Set("ContactNames", value); } }
        public string Contacts { get { return Get<string>("Contacts"); } set { Set("Contacts", value); } }
        public string ConversationID { get { return Get<string>("ConversationID"); } }
        public string ConversationIndex { get { return Get<string>("ConversationIndex"); } }
        public string ConversationTopic { get { return Get<string>("ConversationTopic"); } }
        public DateTime DateCompleted { get { return GetOr("DateCompleted", NoDate); } set { Set("DateCompleted", value); } }
        public DateTime DueDate { get { return GetOr("DueDate", NoDate); } set { Set("DueDate", value); } }
        public int InternetCodepage { get { return Get<int>("InternetCodepage"); } set { Set("InternetCodepage", value); } }
        public string Mileage { get { return Get<string>("Mileage"); } set { Set("Mileage", value); } }
        public bool NoAging { get { return Get<bool>("NoAging"); } set { Set("NoAging", value); } }
        public int Ordinal { get { return Get<int>("Ordinal"); } set { Set("Ordinal", value); } }
        public string Owner { get { return Get<string>("Owner"); } set { Set("Owner", value); } }
        public int PercentComplete { get { return Get<int>("PercentComplete"); } set { Set("PercentComplete", value); } }
        public bool ReminderOverrideDefault { get { return Get<bool>("ReminderOverrideDefault"); } set { Set("ReminderOverrideDefault", value); } }
        public bool ReminderPlaySound { get { return Get<bool>("ReminderPlaySound"); } set { Set("ReminderPlaySound", value); } }
        public bool ReminderSet { get { return Get<bool>("ReminderSet"); } set { Set("ReminderSet", value); } }
        public string ReminderSoundFile { get { return Get<string>("ReminderSoundFile"); } set { Set("ReminderSoundFile", value); } }
        public DateTime ReminderTime { get { return GetOr("ReminderTime", NoDate); } set { Set("ReminderTime", value); } }
        public int ResponseState { get { return Get<int>("ResponseState"); } }
        public string Role { get { return Get<string>("Role"); } set { Set("Role", value); } }
        public object RTFBody { get { return MapiData.Get("RTFBody"); } set { Set("RTFBody", value); } }
        public string SchedulePlusPriority { get { return Get<string>("SchedulePlusPriority"); } set { Set("SchedulePlusPriority", value); } }
        public DateTime StartDate { get { return GetOr("StartDate", NoDate); } set { Set("StartDate", value); } }
        public int Status { get { return Get<int>("Status"); } set { Set("Status", value); } }
        public string StatusOnCompletionRecipients { get { return Get<string>("StatusOnCompletionRecipients"); } set { Set("StatusOnCompletionRecipients", value); } }
        public string StatusUpdateRecipients { get { return Get<string>("StatusUpdateRecipients"); } set { Set("StatusUpdateRecipients", value); } }
        public bool TeamTask { get { return Get<bool>("TeamTask"); } set { Set("TeamTask", value); } }
        public DateTime ToDoTaskOrdinal { get { return GetOr("ToDoTaskOrdinal", NoDate); } set { Set("ToDoTaskOrdinal", value); } }
        public int TotalWork { get { return Get<int>("TotalWork"); } set { Set("TotalWork", value); } }
        public bool UnRead { get { return Get<bool>("UnRead"); } set { Set("UnRead", value); } }
    }
}
