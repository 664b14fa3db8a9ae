// Stand-in for Google.Apis.Calendar.v3.CalendarsResource (old Google Calendar v3 client): calendars. Insert
// creates a calendar the user owns and puts it in the user's calendar list.
using Google.Apis.Calendar.v3.Data;
using Google.Apis.Requests;

namespace Google.Apis.Calendar.v3 {
    using Calendar = Google.Apis.Calendar.v3.Data.Calendar;

    public class CalendarsResource {
        private readonly CalendarService service;
        private readonly CalendarStore store;

        internal CalendarsResource(CalendarService service, CalendarStore store) {
            this.service = service;
            this.store = store;
        }

        public GetRequest Get(string calendarId) {
            return new GetRequest(service, store, calendarId);
        }

        public InsertRequest Insert(Calendar body) {
            return new InsertRequest(service, store, body);
        }

        public class GetRequest : ClientServiceRequest<Calendar> {
            private readonly CalendarStore store;
            private readonly string calendarId;

            internal GetRequest(CalendarService service, CalendarStore store, string calendarId)
                : base(service) {
                this.store = store;
                this.calendarId = calendarId;
            }

            protected override Calendar ExecuteRequest() {
                lock (store.Sync) {
                    var found = store.Find(calendarId).Calendar;
                    return new Calendar { Id = found.Id, Summary = found.Summary };
                }
            }
        }

        public class InsertRequest : ClientServiceRequest<Calendar> {
            private readonly CalendarStore store;
            private readonly Calendar body;

            internal InsertRequest(CalendarService service, CalendarStore store, Calendar body)
                : base(service) {
                this.store = store;
                this.body = body;
            }

            protected override Calendar ExecuteRequest() {
                if (body == null || string.IsNullOrEmpty(body.Summary))
                    throw CalendarStore.Error(400, "Bad Request", "a calendar needs a summary");
                var created = new Calendar { Id = CalendarStore.NewId() + "@group.calendar.google.com", Summary = body.Summary };
                lock (store.Sync) {
                    store.Calendars.Add(new CalendarStore.StoredCalendar { Calendar = created, AccessRole = "owner" });
                }
                return new Calendar { Id = created.Id, Summary = created.Summary };
            }
        }
    }
}
