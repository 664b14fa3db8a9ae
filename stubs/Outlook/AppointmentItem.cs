// Stand-in for an Outlook appointment or meeting (AppointmentItem) of the store stand-in; it also implements WellaBex's own _AppointmentItem view.
// Properties are the item's MAPI properties by name; an unset date reads as Outlook's "none" (1 Jan 4501).
using System;
using Redemption.Store;
using WellaBex.Integration.Outlook.ComImport;

namespace Microsoft.Office.Interop.Outlook
{
    public class AppointmentItem : OutlookItem, _AppointmentItem
    {
        internal AppointmentItem(NameSpace session, MapiItemData data) : base(session, data)
        {
        }

        public override int Class { get { return 26; } }

        /// <summary>Start and End move together: a new Start keeps the Duration, a new End changes it.</summary>
        public DateTime Start
        {
            get { return GetOr("Start", NoDate); }
            set { var d = Duration; Set("Start", value); Set("End", value.AddMinutes(d)); }
        }

        public DateTime End
        {
            get { return GetOr("End", Start.AddMinutes(30)); }
            set { Set("End", value); }
        }

        /// <summary>Minutes from Start to End.</summary>
        public int Duration
        {
            get { return MapiData.Get("Start") == null ? 30 : (int)(End - Start).TotalMinutes; }
            set { Set("End", Start.AddMinutes(value)); }
        }

        /// <summary>OlMeetingStatus: 0 an appointment, 1 a meeting the user organizes.</summary>
        public int MeetingStatus { get { return Get<int>("MeetingStatus"); } set { Set("MeetingStatus", value); } }

        /// <summary>OlResponseStatus: 1 (organized) for a meeting of the user, 0 for an appointment.</summary>
        public int ResponseStatus { get { return MeetingStatus == 1 ? 1 : 0; } }

        /// <summary>Sending a meeting saves it in the calendar and files the request in Sent Items.</summary>
        protected override MapiItemData SentMessageData()
        {
            base.SentMessageData();
            Save();
            var request = MapiData.Copy();
            request.Set("MessageClass", "IPM.Schedule.Meeting.Request");
            return request;
        }

        public bool AllDayEvent { get { return Get<bool>("AllDayEvent"); } set { Set("AllDayEvent", value); } }
        public string BillingInformation { get { return Get<string>("BillingInformation"); } set { Set("BillingInformation", value); } }
        public int BusyStatus { get { return Get<int>("BusyStatus"); } set { Set("BusyStatus", value); } }
        public string Companies { get { return Get<string>("Companies"); } set { Set("Companies", value); } }
        public bool ConferenceServerAllowExternal { get { return Get<bool>("ConferenceServerAllowExternal"); } set { Set("ConferenceServerAllowExternal", value); } }
        public string ConferenceServerPassword { get { return Get<string>("ConferenceServerPassword"); } set { Set("ConferenceServerPassword", value); } }
        public DateTime EndUTC { get { return GetOr("EndUTC", NoDate); } set { Set("EndUTC", value); } }
        public bool ForceUpdateToAllAttendees { get { return Get<bool>("ForceUpdateToAllAttendees"); } set { Set("ForceUpdateToAllAttendees", value); } }
        public int InternetCodepage { get { return Get<int>("InternetCodepage"); } set { Set("InternetCodepage", value); } }
        public bool IsOnlineMeeting { get { return Get<bool>("IsOnlineMeeting"); } set { Set("IsOnlineMeeting", value); } }
        public string Location { get { return Get<string>("Location"); } set { Set("Location", value); } }
        public string Mileage { get { return Get<string>("Mileage"); } set { Set("Mileage", value); } }
        public bool NetMeetingAutoStart { get { return Get<bool>("NetMeetingAutoStart"); } set { Set("NetMeetingAutoStart", value); } }
        public string NetMeetingDocPathName { get { return Get<string>("NetMeetingDocPathName"); } set { Set("NetMeetingDocPathName", value); } }
        public string NetMeetingOrganizerAlias { get { return Get<string>("NetMeetingOrganizerAlias"); } set { Set("NetMeetingOrganizerAlias", value); } }
        public string NetMeetingServer { get { return Get<string>("NetMeetingServer"); } set { Set("NetMeetingServer", value); } }
        public int NetMeetingType { get { return Get<int>("NetMeetingType"); } set { Set("NetMeetingType", value); } }
        public string NetShowURL { get { return Get<string>("NetShowURL"); } set { Set("NetShowURL", value); } }
        public bool NoAging { get { return Get<bool>("NoAging"); } set { Set("NoAging", value); } }
        public string OptionalAttendees { get { return Get<string>("OptionalAttendees"); } set { Set("OptionalAttendees", value); } }
        public int ReminderMinutesBeforeStart { get { return Get<int>("ReminderMinutesBeforeStart"); } set { Set("ReminderMinutesBeforeStart", value); } }
        public bool ReminderOverrideDefault { get { return Get<bool>("ReminderOverrideDefault"); } set { Set("ReminderOverrideDefault", value); } }
        public bool ReminderPlaySound { get { return Get<bool>("ReminderPlaySound"); } set { Set("ReminderPlaySound", value); } }
        public bool ReminderSet { get { return Get<bool>("ReminderSet"); } set { Set("ReminderSet", value); } }
        public string ReminderSoundFile { get { return Get<string>("ReminderSoundFile"); } set { Set("ReminderSoundFile", value); } }
        public DateTime ReplyTime { get { return GetOr("ReplyTime", NoDate); } set { Set("ReplyTime", value); } }
        public string RequiredAttendees { get { return Get<string>("RequiredAttendees"); } set { Set("RequiredAttendees", value); } }
        public string Resources { get { return Get<string>("Resources"); } set { Set("Resources", value); } }
        public bool ResponseRequested { get { return Get<bool>("ResponseRequested"); } set { Set("ResponseRequested", value); } }
        public string RTFBody { get { return Get<string>("RTFBody"); } set { Set("RTFBody", value); } }
        public DateTime StartUTC { get { return GetOr("StartUTC", NoDate); } set { Set("StartUTC", value); } }
        public bool UnRead { get { return Get<bool>("UnRead"); } set { Set("UnRead", value); } }
    }
}
