// Stand-in for Google.Apis.Calendar.v3.CalendarService (old Google Calendar v3 client): the Calendar service,
// here working on calendars and events it keeps in memory (see CalendarStore).
using Google.Apis.Services;

namespace Google.Apis.Calendar.v3 {
    public class CalendarService : BaseClientService {
        public CalendarService(Initializer initializer)
            : base(initializer) {
            var store = new CalendarStore();
            CalendarList = new CalendarListResource(this, store);
            Calendars = new CalendarsResource(this, store);
            Events = new EventsResource(this, store);
        }

        public CalendarListResource CalendarList { get; private set; }
        public CalendarsResource Calendars { get; private set; }
        public EventsResource Events { get; private set; }
    }
}
