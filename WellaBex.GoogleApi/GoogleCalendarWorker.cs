/*
 * Wraps a Google Calendar v3 service for the one calendar whose id sits in the static,
 * process-wide Settings, so every instance works on the same calendar. The constructor builds the
 * service with the authenticator from CreateAuthenticator, and GetAuthCode hands the authorization
 * URI to the shared GoogleAuthCalendar instance. Preauthenticate should run first to pick and
 * verify CalendarId. After that, GetAppointments pages events out, and EnsureGuid and Update write
 * them back. The Fmt and CreateEventCalendarDate helpers translate between Google's EventDateTime
 * strings and EventCalendarDate.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Runtime.Serialization.Json;
using System.Collections.Generic;
using Google.Apis.Authentication.OAuth2;
using System.Threading;
using Google.Apis.Calendar.v3;
using Google.Apis.Calendar.v3.Data;
using Google.Apis.Requests;
using Google.Apis.Services;

namespace WellaBex.GoogleApi
{
	public class GoogleCalendarWorker : GoogleServiceBase, IDisposable
	{
		const string AuthorizationScope = "https://www.google.com/calendar/feeds";
		const string projectid = "wellabex-calendar";

		public static GoogleCalendarSettings Settings {
			// Creates default settings on the first read and stores them, so later reads share one
			// object. Assigning null makes the next read start from fresh defaults.
			get { GoogleCalendarSettings s = _settings ?? new GoogleCalendarSettings(); _settings = s; return s; }
			set { _settings = value; }
		}
		static GoogleCalendarSettings _settings;

		/// <summary>
		/// Only the disposing path releases the service; there is no finalizer work.
		/// </summary>
		protected virtual void Dispose(bool disposing) {
		    if (disposing) {
		        if (service != null) {
					service.Dispose();
		        }
		    }
		}
		public void Dispose() {
		    Dispose(true);
		    GC.SuppressFinalize(this);
		}

		public string EmailAddress;

		protected override string[] AuthorizationScopes { get { return new[] { AuthorizationScope }; } }

		CalendarService service;
		public CalendarService Service { get { return service; } }

		public GoogleCalendarWorker() {
			var initializer = new BaseClientService.Initializer();
			initializer.Authenticator = CreateAuthenticator();
			service = new CalendarService(initializer);
		}

		public static void Initialize() {
			GoogleAuthCalendar.Initialize();
		}

		protected override string GetAuthCode(Uri authUri) {
			// Registers this worker on the shared instance before asking for the code. When the
			// instance reports InvokeRequired, GetCode runs through Invoke on the instance's own
			// thread, and the boxed result is cast back to string.
			var inst = GoogleAuthCalendar.Instance; inst.Worker = this;
			string state;
			if (inst.InvokeRequired) {
				state = (string)inst.Invoke(new Converter<Uri, string>(inst.GetCode), authUri);
			} else {
				state = inst.GetCode(authUri);
			}
			return state;
		}

		public bool IsReady() {
			// Not ready while an authorization is still in progress, even when a calendar id is
			// saved.
			return !String.IsNullOrEmpty(CalendarId) && !GoogleAuthCalendar.IsActive;
		}

		public CalendarListResource.ListRequest CalendarList() {
			var request = service.CalendarList.List();
			request.ShowHidden = false;
			// Lists only non-hidden calendars that the account can at least write to, so the
			// selection below never picks a read-only calendar.
			request.MinAccessRole = CalendarListResource.MinAccessRole.WRITER;
			return request;
		}

		/// <summary>
		/// Keeps the saved id when the list contains it, compared ignoring case. Otherwise it
		/// selects the first listed calendar. An empty list leaves the saved id as it is. It
		/// returns true only if the final id passes a Get. A cancelled auth or any other error
		/// yields false, and only the other errors are traced.
		/// </summary>
		public bool Preauthenticate() {
			try {
				var cals = CalendarList().Execute();
				if (cals.Items.Count > 0) {
					bool mustupdate = true;
					var savedcalid = CalendarId;
					if (!String.IsNullOrEmpty(CalendarId)) {
						for (int ii = 0; ii < cals.Items.Count; ii++) {
							var istr = cals.Items[ii].Id;
							if (String.Equals(istr, savedcalid, StringComparison.InvariantCultureIgnoreCase)) {
								mustupdate = false;
								// Adopts the server's spelling of an id that differs only in case.
								if (istr != CalendarId) {
									CalendarId = istr;
								}
								break;
							}
						}
					}
					if (mustupdate) {
						CalendarId = cals.Items[0].Id;
					}
				}

				if (!String.IsNullOrEmpty(CalendarId)) {
					// after selection, make sure it exists and is accessible
					service.Calendars.Get(CalendarId).Execute();
					return true;
				}
			} catch (System.Threading.Tasks.TaskCanceledException) {
				// normal for auth cancel, ignore
			} catch (Exception ex) {
				Trace.TraceError(String.Format("Error querying Google calendar '{0}': {1}", CalendarId, ex.Message));
			}
			return false;
		}

		public static string CalendarId {
			get { return Settings.CalendarId; }
			set { Settings.CalendarId = value; }
		}

		static string FmtString(DateTime dt, bool includeTime) {
			string s;
			if (includeTime) {
				s = dt.ToString("o");
			} else {
				// For all-day values the date is rounded to the nearest midnight. An instant at
				// 13:00 or later on day N becomes day N+1, while 12:59 stays on day N. The result
				// is written as yyyy-MM-dd.
				if (dt.Hour > 12) {
					dt = dt.Date.AddDays(1);
				} else {
					dt = dt.Date;
				}
				s = String.Format("{0:0000}-{1:00}-{2:00}", dt.Year, dt.Month, dt.Day);
			}
			return s;
		}

		static EventDateTime Fmt(DateTime dt, bool allDay) {
			if (allDay) {
				return new EventDateTime { Date = FmtString(dt, false) };
			} else {
				// Timed values are converted to UTC and written in the round-trip "o" format.
				return new EventDateTime { DateTime = FmtString(dt.ToUniversalTime(), true) };
			}
		}

		internal static EventDateTime Fmt(EventCalendarDate d) {
			if (d.IsSet) {
				// Picks AllDay first, then UtcTime, then LocalTime converted to UTC. The all-day
				// flag passed on depends only on AllDay being present. It returns null when the
				// date is unset or all three are empty.
				var dt = ((d.AllDay == null)
					? ((d.UtcTime == null)
					? ((d.LocalTime==null) ? (DateTime?) null : d.LocalTime.Value.ToUniversalTime())
					: d.UtcTime)
					: d.AllDay);
				if (dt != null) {
					return Fmt(dt.Value, d.AllDay != null);
				}
			}
			return null;
		}

		static EventCalendarDate CreateEventCalendarDate(EventDateTime evt) {
			try {
				// A Date that does not match yyyy-MM-dd exactly throws. A null evt also throws.
				// Both cases are traced and end in the empty result below.
				if (!String.IsNullOrEmpty(evt.Date)) {
					return new EventCalendarDate {
						AllDay = DateTime.ParseExact(evt.Date, "yyyy-MM-dd", System.Globalization.CultureInfo.InvariantCulture),
						IsSet = true,
					};
				} else {
					DateTime dt;
					// AssumeUniversal treats a DateTime string without an offset as UTC. Strings
					// that fail to parse fall through to the empty result without being traced.
					if (!String.IsNullOrEmpty(evt.DateTime)
						&& DateTime.TryParse(evt.DateTime, System.Globalization.CultureInfo.InvariantCulture
							, System.Globalization.DateTimeStyles.AssumeUniversal, out dt)) {
						return new EventCalendarDate {
							LocalTime = dt.ToLocalTime(),
							IsSet = true,
							UtcTime = dt.ToUniversalTime(),
						};
					}
				}
			} catch (Exception ex) {
				Trace.TraceError(String.Format("Unable to parse Google date: '{0}': {1}", evt != null ? evt.DateTime : null, ex.Message));
			}
			// EventDateTime is null or has neither date or datetime fields
			return EmptyEventCalendarDate;
		}

		/// <summary>
		/// Builds a new object on every read, so callers can modify the result without affecting
		/// each other.
		/// </summary>
		internal static EventCalendarDate EmptyEventCalendarDate {
			get { return new EventCalendarDate {
					LocalTime = null,
					IsSet = false,
					UtcTime = null,
				}; }
		}

		static string ToJson<T>(T obj) {
			var serializer = new DataContractJsonSerializer(typeof(T));
			using (var mem = new MemoryStream()) {
				serializer.WriteObject(mem, obj);
				mem.Position = 0;
				using (var rdr = new StreamReader(mem)) {
					return rdr.ReadToEnd();
				}
			}
		}

		public void DeleteAppointment(string id) {
			service.Events.Delete(CalendarId, id).Execute();
		}

		public IEnumerable<GoogleCalendarItemWrapper> GetAppointments(DateTime? dateMin, DateTime? dateMax) {
			// SingleEvents expands recurring events into separate instances. ShowDeleted includes
			// cancelled events so that callers can see deletions. The iterator is lazy, so no
			// request is sent until enumeration starts.
			EventsResource.ListRequest allEventRequest = service.Events.List(CalendarId);
			allEventRequest.SingleEvents = true;
			allEventRequest.ShowDeleted = true;
			if (dateMin != null) {
				allEventRequest.TimeMin = FmtString(dateMin.Value.ToUniversalTime(), true);
			}
			if (dateMax != null) {
				allEventRequest.TimeMax = FmtString(dateMax.Value.ToUniversalTime(), true);
			}
			// Stops paging if the server repeats a page token it has already sent, which prevents
			// an endless loop.
			HashSet<string> pageTokenCache = new HashSet<string>();
			while (true) {
				Events data = allEventRequest.Execute();
				// Serializes every whole page to JSON for the trace.
				Trace.TraceInformation(string.Format("allEventRequest.Fetch with NextPageToken={0}; fetched {1:#,##0} Google calendar entries {2}", allEventRequest.PageToken ?? "(null)", data.Items == null ? 0 : data.Items.Count, ToJson(data)));
				if (data.Items != null) {
					foreach (Event evt in data.Items) {
						var wrapped = new GoogleCalendarItemWrapper(evt);
						yield return wrapped;
					}
				}
				if (!String.IsNullOrEmpty(data.NextPageToken) && pageTokenCache.Add(data.NextPageToken)) {
					allEventRequest.PageToken = data.NextPageToken;
				} else {
					yield break;
				}
			}
		}

		const int MaxRetries = 3;
		const int SecondUnit = 1000;

		/// <summary>
		/// Assigns a Guid only to non-deleted items that lack one. item.Guid changes only after the
		/// patch succeeds. Attempts run for retry 0 through 3, so there are at most four, one
		/// second apart, each with a new Guid. The fourth failure is rethrown.
		/// </summary>
		protected void EnsureGuid(GoogleCalendarItemWrapper item) {
			if (item.Guid == Guid.Empty) {
				if (!item.IsDeleted) {
					for (int retry = 0;; retry++) {
						try {
							var newGuid = Guid.NewGuid();
							var wrapper = new GoogleCalendarItemWrapper(newGuid);
							service.Events.Patch(wrapper.Data, CalendarId, item.Id).Execute();
							item.Guid = newGuid;
							break;
						} catch {
							if (retry >= MaxRetries) {
								throw;
							}
							Thread.Sleep(SecondUnit);
							continue;
						}
					}
				}
			}
		}

		/// <summary>
		/// Patches the event when an id is given and inserts it otherwise. It returns a wrapper
		/// around the event as the server saved it.
		/// </summary>
		protected GoogleCalendarItemWrapper Update(GoogleCalendarItemWrapper item, string evtId) {
			ClientServiceRequest<Event> request;
			var evt = item.Data;
			if (!String.IsNullOrEmpty(evtId)) {
				request = service.Events.Patch(evt, CalendarId, evtId);
			} else {
				request = service.Events.Insert(evt, CalendarId);
			}
			Event savedEvent;
			try {
				try {
					savedEvent = request.Execute();
				} catch (System.InvalidOperationException) {
					// When a patch fails with InvalidOperationException, the same data is inserted
					// as a new event.
					if (!string.IsNullOrEmpty(evtId)) {
						request = service.Events.Insert(evt, CalendarId);
						savedEvent = request.Execute();
					} else {
						throw;
					}
				}
		    } catch (Exception) {
			    // Any failure is traced with the event's JSON and then rethrown, so callers still
			    // see the failure.
			    Trace.TraceError("Error updating Google data: " + ToJson(evt));
			    throw;
		    }
		    return new GoogleCalendarItemWrapper(savedEvent);
		}
	}
}
