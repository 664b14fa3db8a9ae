// Stand-in for Google.Apis.Calendar.v3.Data.CalendarListEntry (old Google Calendar v3 client): a calendar in the
// user's calendar list, with the user's access role ("freeBusyReader", "reader", "writer" or "owner").
namespace Google.Apis.Calendar.v3.Data {
    public class CalendarListEntry {
        public string Id { get; set; }
        public string Summary { get; set; }
        public string AccessRole { get; set; }
        public bool? Hidden { get; set; }
    }
}
