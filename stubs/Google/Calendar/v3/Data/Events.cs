// Stand-in for Google.Apis.Calendar.v3.Data.Events (old Google Calendar v3 client): one page of Events.List().
using System.Collections.Generic;

namespace Google.Apis.Calendar.v3.Data {
    public class Events {
        public IList<Event> Items { get; set; }
        public string NextPageToken { get; set; }
    }
}
