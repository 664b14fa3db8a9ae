using System;
using System.Linq;
using Google.Apis.Calendar.v3.Data;
using Xunit;

namespace WellaBex.GoogleApi.Tests {
    public class GoogleCalendarWorkerTests : IDisposable {
        readonly TestCalendarWorker worker = new TestCalendarWorker();
        static readonly DateTime Day = new DateTime(2026, 3, 10, 0, 0, 0, DateTimeKind.Local);

        public GoogleCalendarWorkerTests() {
            GoogleCalendarWorker.Settings = new GoogleCalendarSettings();
        }

        public void Dispose() {
            worker.Dispose();
        }

        string AddCalendar(string summary) {
            return worker.Service.Calendars.Insert(new Calendar { Summary = summary }).Execute().Id;
        }

        GoogleCalendarItemWrapper NewMeeting(string summary, int hour) {
            return new GoogleCalendarItemWrapper {
                Summary = summary,
                Start = new EventCalendarDate { IsSet = true, LocalTime = Day.AddHours(hour) },
                End = new EventCalendarDate { IsSet = true, LocalTime = Day.AddHours(hour + 1) },
            };
        }

        [Fact]
        public void Preauthenticate_FindsSavedCalendarIgnoringCase_AndTakesServerSpelling() {
            AddCalendar("Private");
            var work = AddCalendar("Work");
            GoogleCalendarWorker.CalendarId = work.ToUpperInvariant();

            Assert.True(worker.Preauthenticate());
            Assert.Equal(work, GoogleCalendarWorker.CalendarId);
            Assert.True(worker.IsReady());
            Assert.Contains("client_id=", worker.LastAuthUri.Query);
        }

        [Fact]
        public void Preauthenticate_WithoutSavedCalendar_ChoosesFirstWritable() {
            var first = AddCalendar("Private");
            AddCalendar("Work");

            Assert.True(worker.Preauthenticate());
            Assert.Equal(first, GoogleCalendarWorker.CalendarId);
        }

        [Fact]
        public void Preauthenticate_WhenSignInCancelled_ReturnsFalse() {
            worker.AuthCode = null;

            Assert.False(worker.Preauthenticate());
            Assert.True(worker.IsCanceled);
            Assert.False(worker.IsReady());
        }

        [Fact]
        public void Update_WithoutId_CreatesEvent_FoundByGetAppointmentsInItsRange() {
            AddCalendar("Work");
            Assert.True(worker.Preauthenticate());

            var created = worker.Save(NewMeeting("Call Mr Smith", 9), null);

            Assert.False(string.IsNullOrEmpty(created.Id));
            var found = worker.GetAppointments(Day, Day.AddDays(1)).Single();
            Assert.Equal(created.Id, found.Id);
            Assert.Equal("Call Mr Smith", found.Summary);
            Assert.Equal(Day.AddHours(9), found.Start.LocalTime);
            Assert.Empty(worker.GetAppointments(Day.AddDays(1), Day.AddDays(2)));
        }

        [Fact]
        public void Update_WithId_ChangesTheEvent() {
            AddCalendar("Work");
            Assert.True(worker.Preauthenticate());
            var created = worker.Save(NewMeeting("Call Mr Smith", 9), null);

            var changed = NewMeeting("Call Mrs Smith", 11);
            changed.Location = "Office";
            worker.Save(changed, created.Id);

            var found = worker.GetAppointments(null, null).Single();
            Assert.Equal(created.Id, found.Id);
            Assert.Equal("Call Mrs Smith", found.Summary);
            Assert.Equal("Office", found.Location);
            Assert.Equal(Day.AddHours(11).ToUniversalTime(), found.Start.UtcTime);
        }

        [Fact]
        public void Update_WithUnknownId_InsertsTheEvent() {
            AddCalendar("Work");
            Assert.True(worker.Preauthenticate());

            var saved = worker.Save(NewMeeting("Call Mr Smith", 9), "gone0123456789");

            Assert.Equal(saved.Id, worker.GetAppointments(null, null).Single().Id);
        }

        [Fact]
        public void EnsureGuid_StoresWellaBexIdOnTheEvent() {
            AddCalendar("Work");
            Assert.True(worker.Preauthenticate());
            var created = worker.Save(NewMeeting("Call Mr Smith", 9), null);
            Assert.Equal(Guid.Empty, created.Guid);

            worker.AssignGuid(created);

            Assert.NotEqual(Guid.Empty, created.Guid);
            var found = worker.GetAppointments(null, null).Single();
            Assert.Equal(created.Guid, found.Guid);
            Assert.Equal("Call Mr Smith", found.Summary);
        }

        [Fact]
        public void DeleteAppointment_LeavesTheEventListedAsDeleted() {
            AddCalendar("Work");
            Assert.True(worker.Preauthenticate());
            var created = worker.Save(NewMeeting("Call Mr Smith", 9), null);

            worker.DeleteAppointment(created.Id);

            Assert.True(worker.GetAppointments(Day, Day.AddDays(1)).Single().IsDeleted);
        }

        [Fact]
        public void GetAppointments_TakesBoundsOfUnspecifiedKindAsLocalTime() {
            AddCalendar("Work");
            Assert.True(worker.Preauthenticate());
            var created = worker.Save(NewMeeting("Call Mr Smith", 9), null);
            var from = new DateTime(Day.Year, Day.Month, Day.Day);

            Assert.Equal(created.Id, worker.GetAppointments(from, from.AddDays(1)).Single().Id);
        }

        [Fact]
        public void GetAppointments_ReadsEveryPage() {
            AddCalendar("Work");
            Assert.True(worker.Preauthenticate());
            for (int i = 0; i < 260; i++) worker.Save(NewMeeting("Meeting " + i, 9), null);

            Assert.Equal(260, worker.GetAppointments(Day, Day.AddDays(1)).Select(a => a.Id).Distinct().Count());
        }

        [Theory]
        [InlineData(13, 0, 11)]
        [InlineData(12, 59, 10)]
        public void AllDayStart_RollsToTheNextDayOnlyAfterNoon(int hour, int minute, int expectedDay) {
            var item = new GoogleCalendarItemWrapper {
                Start = new EventCalendarDate { IsSet = true, AllDay = new DateTime(2026, 3, 10, hour, minute, 0) },
            };

            Assert.Equal(new DateTime(2026, 3, expectedDay), item.Start.LocalTime);
            Assert.Null(item.Start.UtcTime);
        }

        [Fact]
        public void TimedStart_IsKeptAsUtc() {
            var local = Day.AddHours(9.5);
            var item = new GoogleCalendarItemWrapper {
                Start = new EventCalendarDate { IsSet = true, LocalTime = local },
            };

            Assert.Equal(local.ToUniversalTime(), item.Start.UtcTime);
            Assert.Equal(local, item.Start.LocalTime);
        }
    }
}
