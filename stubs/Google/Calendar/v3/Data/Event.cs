// Stand-in for Google.Apis.Calendar.v3.Data.Event (old Google Calendar v3 client): a calendar event. Status is
// "confirmed" or, once deleted, "cancelled"; Updated is the RFC 3339 time of the last change.
using System.Collections.Generic;

namespace Google.Apis.Calendar.v3.Data {
    public class Event {
        public string Id { get; set; }
        public string Summary { get; set; }
        public string Description { get; set; }
        public string Location { get; set; }
        public EventDateTime Start { get; set; }
        public EventDateTime End { get; set; }
        public string Status { get; set; }
        public string Updated { get; set; }
        public ExtendedPropertiesData ExtendedProperties { get; set; }

        public class ExtendedPropertiesData {
            public PrivateData Private { get; set; }
            public SharedData Shared { get; set; }

            public class PrivateData : Dictionary<string, string> { }
            public class SharedData : Dictionary<string, string> { }
        }
    }
}
