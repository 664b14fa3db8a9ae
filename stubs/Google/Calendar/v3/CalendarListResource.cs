// Stand-in for Google.Apis.Calendar.v3.CalendarListResource (old Google Calendar v3 client): the user's
// calendar list. List() honours ShowHidden and MinAccessRole.
using System.Linq;
using Google.Apis.Calendar.v3.Data;
using Google.Apis.Requests;

namespace Google.Apis.Calendar.v3 {
    public class CalendarListResource {
        public enum MinAccessRole { FREEBUSYREADER, READER, WRITER, OWNER }

        private readonly CalendarService service;
        private readonly CalendarStore store;

        internal CalendarListResource(CalendarService service, CalendarStore store) {
            this.service = service;
            this.store = store;
        }

        public ListRequest List() {
            return new ListRequest(service, store);
        }

        public class ListRequest : ClientServiceRequest<CalendarList> {
            private readonly CalendarStore store;

            internal ListRequest(CalendarService service, CalendarStore store)
                : base(service) {
                this.store = store;
            }

            public bool? ShowHidden { get; set; }
            public CalendarListResource.MinAccessRole? MinAccessRole { get; set; }

            protected override CalendarList ExecuteRequest() {
                lock (store.Sync) {
                    var entries = store.Calendars
                        .Where(c => ShowHidden == true || !c.Hidden)
                        .Where(c => MinAccessRole == null || CalendarStore.RoleRank(c.AccessRole) >= (int)MinAccessRole.Value)
                        .Select(c => new CalendarListEntry { Id = c.Calendar.Id, Summary = c.Calendar.Summary, AccessRole = c.AccessRole, Hidden = c.Hidden })
                        .ToList();
                    return new CalendarList { Items = entries };
                }
            }
        }
    }
}
