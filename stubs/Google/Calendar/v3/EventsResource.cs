// Stand-in for Google.Apis.Calendar.v3.EventsResource (old Google Calendar v3 client): a calendar's events.
// List honours TimeMin (events ending after it), TimeMax (events starting before it), ShowDeleted and PageToken
// (pages of 250); Delete marks an event "cancelled"; Patch merges the fields the body sets.
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using Google.Apis.Calendar.v3.Data;
using Google.Apis.Requests;

namespace Google.Apis.Calendar.v3 {
    public class EventsResource {
        private const int PageSize = 250;

        private readonly CalendarService service;
        private readonly CalendarStore store;

        internal EventsResource(CalendarService service, CalendarStore store) {
            this.service = service;
            this.store = store;
        }

        public ListRequest List(string calendarId) {
            return new ListRequest(service, store, calendarId);
        }

        public InsertRequest Insert(Event body, string calendarId) {
            return new InsertRequest(service, store, body, calendarId);
        }

        public PatchRequest Patch(Event body, string calendarId, string eventId) {
            return new PatchRequest(service, store, body, calendarId, eventId);
        }

        public DeleteRequest Delete(string calendarId, string eventId) {
            return new DeleteRequest(service, store, calendarId, eventId);
        }

        public class ListRequest : ClientServiceRequest<Events> {
            private readonly CalendarStore store;
            private readonly string calendarId;

            internal ListRequest(CalendarService service, CalendarStore store, string calendarId)
                : base(service) {
                this.store = store;
                this.calendarId = calendarId;
            }

            // No event of the stand-in recurs, so every event is already a single one.
            public bool? SingleEvents { get; set; }
            public bool? ShowDeleted { get; set; }
            public string TimeMin { get; set; }
            public string TimeMax { get; set; }
            public string PageToken { get; set; }

            protected override Events ExecuteRequest() {
                var min = string.IsNullOrEmpty(TimeMin) ? (System.DateTimeOffset?)null : CalendarStore.ParseBound(TimeMin, "timeMin");
                var max = string.IsNullOrEmpty(TimeMax) ? (System.DateTimeOffset?)null : CalendarStore.ParseBound(TimeMax, "timeMax");
                int first = 0;
                if (!string.IsNullOrEmpty(PageToken) && (!int.TryParse(PageToken, NumberStyles.None, CultureInfo.InvariantCulture, out first)))
                    throw CalendarStore.Error(400, "Bad Request", "page token '" + PageToken + "'");
                lock (store.Sync) {
                    var matching = store.Find(calendarId).Events
                        .Where(e => ShowDeleted == true || e.Status != "cancelled")
                        .Where(e => min == null || CalendarStore.Instant(e.End) > min.Value)
                        .Where(e => max == null || CalendarStore.Instant(e.Start) < max.Value)
                        .ToList();
                    var page = new Events { Items = matching.Skip(first).Take(PageSize).Select(CalendarStore.Copy).ToList() };
                    if (first + PageSize < matching.Count)
                        page.NextPageToken = (first + PageSize).ToString(CultureInfo.InvariantCulture);
                    return page;
                }
            }
        }

        public class InsertRequest : ClientServiceRequest<Event> {
            private readonly CalendarStore store;
            private readonly Event body;
            private readonly string calendarId;

            internal InsertRequest(CalendarService service, CalendarStore store, Event body, string calendarId)
                : base(service) {
                this.store = store;
                this.body = body;
                this.calendarId = calendarId;
            }

            protected override Event ExecuteRequest() {
                if (body == null || !CalendarStore.HasTime(body.Start) || !CalendarStore.HasTime(body.End))
                    throw CalendarStore.Error(400, "Bad Request", "an event needs a start and an end");
                lock (store.Sync) {
                    var calendar = store.Find(calendarId);
                    if (!string.IsNullOrEmpty(body.Id) && calendar.Events.Any(e => e.Id == body.Id))
                        throw CalendarStore.Error(409, "Conflict", "event '" + body.Id + "' exists");
                    var stored = CalendarStore.Copy(body);
                    if (string.IsNullOrEmpty(stored.Id)) stored.Id = CalendarStore.NewId();
                    if (stored.Status == null) stored.Status = "confirmed";
                    stored.Updated = CalendarStore.Now();
                    calendar.Events.Add(stored);
                    return CalendarStore.Copy(stored);
                }
            }
        }

        public class PatchRequest : ClientServiceRequest<Event> {
            private readonly CalendarStore store;
            private readonly Event body;
            private readonly string calendarId;
            private readonly string eventId;

            internal PatchRequest(CalendarService service, CalendarStore store, Event body, string calendarId, string eventId)
                : base(service) {
                this.store = store;
                this.body = body;
                this.calendarId = calendarId;
                this.eventId = eventId;
            }

            protected override Event ExecuteRequest() {
                lock (store.Sync) {
                    var stored = CalendarStore.FindEvent(store.Find(calendarId), eventId);
                    if (body != null) CalendarStore.Patch(stored, body);
                    stored.Updated = CalendarStore.Now();
                    return CalendarStore.Copy(stored);
                }
            }
        }

        public class DeleteRequest : ClientServiceRequest<string> {
            private readonly CalendarStore store;
            private readonly string calendarId;
            private readonly string eventId;

            internal DeleteRequest(CalendarService service, CalendarStore store, string calendarId, string eventId)
                : base(service) {
                this.store = store;
                this.calendarId = calendarId;
                this.eventId = eventId;
            }

            protected override string ExecuteRequest() {
                lock (store.Sync) {
                    var stored = CalendarStore.FindEvent(store.Find(calendarId), eventId);
                    if (stored.Status == "cancelled")
                        throw CalendarStore.Error(410, "Gone", "event '" + eventId + "' was deleted");
                    stored.Status = "cancelled";
                    stored.Updated = CalendarStore.Now();
                    return string.Empty;
                }
            }
        }
    }
}
