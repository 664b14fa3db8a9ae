// Stand-in for Google.Apis.Calendar.v3.Data.CalendarList (old Google Calendar v3 client): the answer of
// CalendarList.List().
using System.Collections.Generic;

namespace Google.Apis.Calendar.v3.Data {
    public class CalendarList {
        public IList<CalendarListEntry> Items { get; set; }
    }
}
