// Part of the stand-in for the Google Calendar v3 service (Google.Apis.Calendar.v3): the calendars and events
// one CalendarService keeps in memory. Errors are those the server would answer (400, 404, 409, 410), raised
// as InvalidOperationException.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using Google.Apis.Calendar.v3.Data;

namespace Google.Apis.Calendar.v3 {
    using Calendar = Google.Apis.Calendar.v3.Data.Calendar;

    internal class CalendarStore {
        internal class StoredCalendar {
            public Calendar Calendar;
            public string AccessRole;
            public bool Hidden;
            public readonly List<Event> Events = new List<Event>();
        }

        private readonly List<StoredCalendar> calendars = new List<StoredCalendar>();
        internal readonly object Sync = new object();

        internal IList<StoredCalendar> Calendars { get { return calendars; } }

        internal StoredCalendar Find(string calendarId) {
            var found = calendars.FirstOrDefault(c => c.Calendar.Id == calendarId);
            if (found == null) throw Error(404, "Not Found", "calendar '" + calendarId + "'");
            return found;
        }

        internal static Event FindEvent(StoredCalendar calendar, string eventId) {
            var found = calendar.Events.FirstOrDefault(e => e.Id == eventId);
            if (found == null) throw Error(404, "Not Found", "event '" + eventId + "'");
            return found;
        }

        internal static Exception Error(int code, string reason, string what) {
            return new InvalidOperationException(string.Format("Google Calendar: {0} {1}: {2}", code, reason, what));
        }

        internal static string Now() {
            return DateTime.UtcNow.ToString("yyyy-MM-dd'T'HH:mm:ss.fff'Z'", CultureInfo.InvariantCulture);
        }

        internal static string NewId() {
            return Guid.NewGuid().ToString("n");
        }

        // Access roles from the least to the most rights.
        private static readonly string[] Roles = { "freeBusyReader", "reader", "writer", "owner" };

        internal static int RoleRank(string accessRole) {
            return Array.IndexOf(Roles, accessRole);
        }

        // An RFC 3339 time of a list filter: the offset is mandatory.
        internal static DateTimeOffset ParseBound(string value, string name) {
            if (!Regex.IsMatch(value, @"(Z|z|[+-]\d\d:\d\d)$"))
                throw Error(400, "Bad Request", name + " '" + value + "' has no time zone offset");
            return DateTimeOffset.Parse(value, CultureInfo.InvariantCulture);
        }

        // The instant an event starts or ends; an all-day date counts from midnight UTC.
        internal static DateTimeOffset Instant(EventDateTime value) {
            if (!string.IsNullOrEmpty(value.DateTime))
                return DateTimeOffset.Parse(value.DateTime, CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal);
            return new DateTimeOffset(DateTime.ParseExact(value.Date, "yyyy-MM-dd", CultureInfo.InvariantCulture), TimeSpan.Zero);
        }

        internal static bool HasTime(EventDateTime value) {
            return value != null && (!string.IsNullOrEmpty(value.Date) || !string.IsNullOrEmpty(value.DateTime));
        }

        internal static Event Copy(Event source) {
            return new Event {
                Id = source.Id,
                Summary = source.Summary,
                Description = source.Description,
                Location = source.Location,
                Start = Copy(source.Start),
                End = Copy(source.End),
                Status = source.Status,
                Updated = source.Updated,
                ExtendedProperties = Copy(source.ExtendedProperties),
            };
        }

        private static EventDateTime Copy(EventDateTime source) {
            return source == null ? null : new EventDateTime { Date = source.Date, DateTime = source.DateTime };
        }

        private static Event.ExtendedPropertiesData Copy(Event.ExtendedPropertiesData source) {
            if (source == null) return null;
            var copy = new Event.ExtendedPropertiesData();
            if (source.Private != null) {
                copy.Private = new Event.ExtendedPropertiesData.PrivateData();
                foreach (var pair in source.Private) copy.Private[pair.Key] = pair.Value;
            }
            if (source.Shared != null) {
                copy.Shared = new Event.ExtendedPropertiesData.SharedData();
                foreach (var pair in source.Shared) copy.Shared[pair.Key] = pair.Value;
            }
            return copy;
        }

        // Patch semantics: the fields the body sets replace the stored ones; extended properties merge by key.
        internal static void Patch(Event target, Event body) {
            if (body.Summary != null) target.Summary = body.Summary;
            if (body.Description != null) target.Description = body.Description;
            if (body.Location != null) target.Location = body.Location;
            if (body.Start != null) target.Start = Copy(body.Start);
            if (body.End != null) target.End = Copy(body.End);
            if (body.Status != null) target.Status = body.Status;
            var props = body.ExtendedProperties;
            if (props != null) {
                if (target.ExtendedProperties == null) target.ExtendedProperties = new Event.ExtendedPropertiesData();
                if (props.Private != null) {
                    if (target.ExtendedProperties.Private == null) target.ExtendedProperties.Private = new Event.ExtendedPropertiesData.PrivateData();
                    foreach (var pair in props.Private) target.ExtendedProperties.Private[pair.Key] = pair.Value;
                }
                if (props.Shared != null) {
                    if (target.ExtendedProperties.Shared == null) target.ExtendedProperties.Shared = new Event.ExtendedPropertiesData.SharedData();
                    foreach (var pair in props.Shared) target.ExtendedProperties.Shared[pair.Key] = pair.Value;
                }
            }
        }
    }
}
