// Stand-in for Google.Apis.Calendar.v3.Data.Calendar (old Google Calendar v3 client): a calendar's metadata.
namespace Google.Apis.Calendar.v3.Data {
    public class Calendar {
        public string Id { get; set; }
        public string Summary { get; set; }
    }
}
