using System;

namespace WellaBex.GoogleApi.Tests {
    /// <summary>
    /// The Google Calendar worker with the sign-in dialog replaced by a fixed answer, and its protected
    /// save/guid steps opened to the tests.
    /// </summary>
    class TestCalendarWorker : GoogleCalendarWorker {
        public string AuthCode = "4/test-authorisation-code";
        public Uri LastAuthUri;

        protected override string GetAuthCode(Uri authUri) {
            LastAuthUri = authUri;
            return AuthCode;
        }

        public GoogleCalendarItemWrapper Save(GoogleCalendarItemWrapper item, string evtId) {
            return Update(item, evtId);
        }

        public void AssignGuid(GoogleCalendarItemWrapper item) {
            EnsureGuid(item);
        }
    }
}
