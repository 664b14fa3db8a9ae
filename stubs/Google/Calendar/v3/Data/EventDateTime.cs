// Stand-in for Google.Apis.Calendar.v3.Data.EventDateTime (old Google Calendar v3 client, where both fields are
// strings): Date "yyyy-MM-dd" for an all-day event, DateTime an RFC 3339 time otherwise.
namespace Google.Apis.Calendar.v3.Data {
    public class EventDateTime {
        public string Date { get; set; }
        public string DateTime { get; set; }
    }
}
