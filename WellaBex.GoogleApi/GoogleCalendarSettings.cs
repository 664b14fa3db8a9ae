/*
 * Wraps a Google Calendar API Event so callers read and write its text fields, id, start, end and
 * extended properties through plain .NET types, and every setter changes that one wrapped Event
 * object. Start and End turn Google's EventDateTime into EventCalendarDate, using the timed path
 * when DateTime is filled and the all-day path from Date otherwise, and write back through
 * GoogleCalendarWorker.Fmt. A Guid is kept as a private extended property under a fixed key, so a
 * local record can be linked to its calendar event.
 */
using System;
using System.Collections.Generic;
using Google.Apis.Calendar.v3.Data;

namespace WellaBex.GoogleApi {
    /// <summary>
    /// IsSet is false for a missing date; for an all-day date LocalTime holds the day and UtcTime
    /// stays null.
    /// </summary>
    public struct EventCalendarDate {
        public bool IsSet { get; set; }
        public DateTime? LocalTime { get; set; }
        public DateTime? UtcTime { get; set; }
        public DateTime? AllDay { get; set; }
    }

    public class GoogleCalendarSettings {
        public virtual string CalendarId { get; set; }
    }

    public class GoogleCalendarItemWrapper {
        private const string PROPID_ID = "WellaBexID";
        private readonly Event googleEvent;
        internal Event Data { get { return googleEvent; } }

        public GoogleCalendarItemWrapper()
            : this(new Event()) {
        }
        internal GoogleCalendarItemWrapper(Event value) {
            this.googleEvent = value;
        }
        /// <summary>
        /// Guid.Empty is not stored, so no id property is created and the Guid getter still returns
        /// the empty Guid.
        /// </summary>
        public GoogleCalendarItemWrapper(Guid id)
            : this() {
            if (id != Guid.Empty) Guid = id;
        }
        public EventCalendarDate Start {
            get { return CreateNullableDate(googleEvent.Start); }
            set { googleEvent.Start = GoogleCalendarWorker.Fmt(value); }
        }
        public EventCalendarDate End {
            get { return CreateNullableDate(googleEvent.End); }
            set { googleEvent.End = GoogleCalendarWorker.Fmt(value); }
        }
        public string Summary { get { return googleEvent.Summary; } set { googleEvent.Summary = value; } }
        public string Location { get { return googleEvent.Location; } set { googleEvent.Location = value; } }
        /// <summary>
        /// An event counts as deleted only when its Status is exactly "cancelled".
        /// </summary>
        public bool IsDeleted { get { return googleEvent.Status == "cancelled"; } }
        public string Description { get { return googleEvent.Description; } set { googleEvent.Description = value; } }
        public string Id { get { return googleEvent.Id; } set { googleEvent.Id = value; } }
        public DateTime LastUpdated { get { return ParseDate(googleEvent.Updated); } }
        /// <summary>
        /// Strings with no offset are taken as UTC before conversion.
        /// </summary>
        static DateTime ParseDate(string s) { return DateTime.Parse(s, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AssumeUniversal); }

        /// <summary>
        /// Reads look in Private first, so a Private value hides a Shared value with the same key;
        /// null means neither has it. Writes always go to Private.
        /// </summary>
        public string this[string propertyName] {
            get {
                var props = googleEvent.ExtendedProperties;
                if (props != null) {
                    if (props.Private != null && props.Private.ContainsKey(propertyName))
                        return props.Private[propertyName];
                    if (props.Shared != null && props.Shared.ContainsKey(propertyName))
                        return props.Shared[propertyName];
                }
                return null;
            }
            set { GetPrivateDict(googleEvent)[propertyName] = value; }
        }
        /// <summary>
        /// Creates the extended-properties container and its Private dictionary on demand, so the
        /// indexer setter never meets null.
        /// </summary>
        static IDictionary<string, string> GetPrivateDict(Event evt) {
            if (evt.ExtendedProperties == null) evt.ExtendedProperties = new Event.ExtendedPropertiesData();
            if (evt.ExtendedProperties.Private == null) evt.ExtendedProperties.Private = new Event.ExtendedPropertiesData.PrivateData();
            return evt.ExtendedProperties.Private;
        }

        /// <summary>
        /// Returns the empty Guid when the property is missing, blank or not a valid Guid, instead
        /// of throwing.
        /// </summary>
        public Guid Guid {
            get {
                try {
                    var props = googleEvent.ExtendedProperties;
                    if (props != null && props.Private != null && props.Private.ContainsKey(PROPID_ID)) {
                        var s = props.Private[PROPID_ID];
                        Guid id;
                        if (!string.IsNullOrEmpty(s) && Guid.TryParse(s, out id))
                            return id;
                    }
                }
                catch {
                    // ignore errors sending back an empty guid
                }
                return default(Guid);
            }
            // "n" writes 32 hex digits with no hyphens, which Guid.TryParse reads back.
            internal set { this[PROPID_ID] = value.ToString("n"); }
        }
        private static EventCalendarDate CreateNullableDate(Google.Apis.Calendar.v3.Data.EventDateTime evt) {
            if (evt == null)
                return GoogleCalendarWorker.EmptyEventCalendarDate;
            if (string.IsNullOrEmpty(evt.DateTime)) {
                return CreateNullableAllDate(evt);
            }
            // AssumeLocal treats a value with no offset as machine-local time; a value with an
            // offset such as "Z" is converted, so "…T10:00:00Z" gives UtcTime 10:00 and LocalTime
            // shifted to the local zone.
            DateTime d = DateTime.Parse(evt.DateTime, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AssumeLocal);
            return new EventCalendarDate() { LocalTime = d.ToLocalTime(), IsSet = true, UtcTime = d.ToUniversalTime() };
        }
        private static EventCalendarDate CreateNullableAllDate(Google.Apis.Calendar.v3.Data.EventDateTime evt) {
            if (string.IsNullOrEmpty(evt.Date))
                return GoogleCalendarWorker.EmptyEventCalendarDate;
            DateTime d = DateTime.Parse(evt.Date, System.Globalization.CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.AssumeLocal);
            // A date-only string parses to local midnight, so LocalTime is just that day.
            return new EventCalendarDate() { LocalTime = d.ToLocalTime().Date, IsSet = true, UtcTime = null };
        }
    }

}
