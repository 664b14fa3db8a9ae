using System;
using System.Linq;
using System.Threading;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace WellaBex.Integration.Outlook.Tests
{
    /// <summary>
    /// The Outlook worker as OutlookManager serves it: UpdateItems writes the program's contacts and appointments
    /// into Outlook, GetItems reads Outlook's back.
    /// </summary>
    public class OutlookWorkerTests
    {
        static readonly DateTime MeetingStart = DateTime.Today.AddDays(3).AddHours(10);

        static RequestObjectInfoRestrictions Window()
        {
            return new RequestObjectInfoRestrictions { DateMinUtc = DateTime.UtcNow.AddDays(-30), DateMaxUtc = DateTime.UtcNow.AddDays(60) };
        }

        static ObjectInfoUpdate Update()
        {
            return new ObjectInfoUpdate { Restrictions = Window() };
        }

        static RequestObjectInfo Request(bool newItems)
        {
            return new RequestObjectInfo { Restrictions = Window(), RequestNewItems = newItems };
        }

        static OutlookContactInfo Ada()
        {
            return new OutlookContactInfo { Id = Guid.NewGuid(), FirstName = "Ada", LastName = "Lovelace", FullName = "Ada Lovelace", Email1Address = "ada@example.com", CompanyName = "Analytical Engines" };
        }

        static OutlookAppointmentInfo Review()
        {
            return new OutlookAppointmentInfo
            {
                Id = Guid.NewGuid(),
                Subject = "Design review",
                Location = "Room 1",
                Start = new NullableDate { Set = true, DateTime = MeetingStart },
                End = new NullableDate { Set = true, DateTime = MeetingStart.AddHours(1) },
            };
        }

        static void Put(OutlookWorker worker, OutlookSyncContextInfo ctx, OutlookContactInfo[] contacts, OutlookAppointmentInfo[] appointments, out ObjectResponseInfo contactsResponse, out ObjectResponseInfo appointmentsResponse)
        {
            ObjectResponseInfo tasksResponse;
            worker.UpdateItems(ctx, false, Update(), Update(), Update(), contacts, null, appointments, out contactsResponse, out tasksResponse, out appointmentsResponse);
        }

        [Fact]
        public void CreatesContactAndAppointmentInOutlookAndFindsThem()
        {
            using (var store = new OutlookStoreFixture())
            {
                var worker = new OutlookWorker();
                var ctx = new OutlookSyncContextInfo { Url = store.ContextUrl };
                var contact = Ada();
                var appointment = Review();
                ObjectResponseInfo contactsResponse, appointmentsResponse;

                Put(worker, ctx, new[] { contact }, new[] { appointment }, out contactsResponse, out appointmentsResponse);

                Assert.Single(contactsResponse.LastUpdated);
                Assert.Single(appointmentsResponse.LastUpdated);
                var found = worker.GetItems(ctx, false, Request(false), null, Request(false));
                var c = Assert.Single(found.Contacts);
                Assert.Equal(contact.Id, c.Id);
                Assert.Equal("Ada Lovelace", c.FullName);
                Assert.Equal("ada@example.com", c.Email1Address);
                Assert.Equal("Analytical Engines", c.CompanyName);
                Assert.False(string.IsNullOrEmpty(c.EntryID));
                var a = Assert.Single(found.Appointments);
                Assert.Equal(appointment.Id, a.Id);
                Assert.Equal("Design review", a.Subject);
                Assert.Equal("Room 1", a.Location);
                Assert.Equal(MeetingStart, a.Start.DateTime);
                Assert.Equal(MeetingStart.AddHours(1), a.End.DateTime);
            }
        }

        [Fact]
        public void ChangedContactUpdatesTheSameOutlookItem()
        {
            using (var store = new OutlookStoreFixture())
            {
                var worker = new OutlookWorker();
                var ctx = new OutlookSyncContextInfo { Url = store.ContextUrl };
                var contact = Ada();
                ObjectResponseInfo contactsResponse, appointmentsResponse;
                Put(worker, ctx, new[] { contact }, null, out contactsResponse, out appointmentsResponse);
                var first = Assert.Single(worker.GetItems(ctx, false, Request(false), null, null).Contacts);

                contact.CompanyName = "Difference Engines";
                Put(worker, ctx, new[] { contact }, null, out contactsResponse, out appointmentsResponse);

                var second = Assert.Single(worker.GetItems(ctx, false, Request(false), null, null).Contacts);
                Assert.Equal("Difference Engines", second.CompanyName);
                Assert.Equal(first.EntryID, second.EntryID);
            }
        }

        [Fact]
        public void ContactMadeInOutlookIsTakenOnlyWhenNewItemsAreRequested()
        {
            using (var store = new OutlookStoreFixture())
            {
                dynamic outlook = new Microsoft.Office.Interop.Outlook.Application();
                dynamic made = outlook.CreateItem(2);
                made.FullName = "Charles Babbage";
                made.Email1Address = "charles@example.com";
                made.Save();
                var worker = new OutlookWorker();
                var ctx = new OutlookSyncContextInfo { Url = store.ContextUrl };

                Assert.Empty(worker.GetItems(ctx, false, Request(false), null, null).Contacts);

                var taken = Assert.Single(worker.GetItems(ctx, false, Request(true), null, null).Contacts);
                Assert.Equal("Charles Babbage", taken.FullName);
                Assert.NotEqual(Guid.Empty, taken.Id);
                // The new id is written to the Outlook item, so the next pass knows it without asking for new items.
                var again = Assert.Single(worker.GetItems(ctx, false, Request(false), null, null).Contacts);
                Assert.Equal(taken.Id, again.Id);
            }
        }

        [Fact]
        public void ContactsAskedForWithoutRestrictionsAreAllTaken()
        {
            using (var store = new OutlookStoreFixture())
            {
                dynamic outlook = new Microsoft.Office.Interop.Outlook.Application();
                dynamic made = outlook.CreateItem(2);
                made.FullName = "Charles Babbage";
                made.Save();
                var worker = new OutlookWorker();
                var ctx = new OutlookSyncContextInfo { Url = store.ContextUrl };

                // As the manager's tray "Test Sync" asks for contacts: no restrictions at all.
                var taken = Assert.Single(worker.GetItems(ctx, false, new RequestObjectInfo { RequestNewItems = true }, null, null).Contacts);

                Assert.Equal("Charles Babbage", taken.FullName);
            }
        }

        [Fact]
        public void PrivateAppointmentLeavesTheWorkerWithoutItsDetails()
        {
            using (var store = new OutlookStoreFixture())
            {
                var worker = new OutlookWorker();
                var ctx = new OutlookSyncContextInfo { Url = store.ContextUrl };
                var appointment = Review();
                appointment.Sensitivity = Sensitivity.Private;
                ObjectResponseInfo contactsResponse, appointmentsResponse;
                Put(worker, ctx, null, new[] { appointment }, out contactsResponse, out appointmentsResponse);

                var a = Assert.Single(worker.GetItems(ctx, false, null, null, Request(false)).Appointments);

                Assert.Equal(appointment.Id, a.Id);
                Assert.Equal("(unavailable)", a.Subject);
                Assert.Equal("(unavailable)", a.Location);
                Assert.Equal(MeetingStart, a.Start.DateTime);
            }
        }

        [Fact]
        public void DeletedContactLeavesOutlook()
        {
            using (var store = new OutlookStoreFixture())
            {
                var worker = new OutlookWorker();
                var ctx = new OutlookSyncContextInfo { Url = store.ContextUrl };
                var contact = Ada();
                ObjectResponseInfo contactsResponse, tasksResponse, appointmentsResponse;
                Put(worker, ctx, new[] { contact }, null, out contactsResponse, out appointmentsResponse);

                var delete = Update();
                delete.DeleteObjects = new[] { new DeleteOutlookItem { ID = contact.Id } };
                worker.UpdateItems(ctx, false, delete, Update(), Update(), null, null, null, out contactsResponse, out tasksResponse, out appointmentsResponse);

                Assert.Empty(worker.GetItems(ctx, false, Request(true), null, null).Contacts);
            }
        }

        [Fact]
        public void AppointmentOutsideTheWindowIsNotWritten()
        {
            using (var store = new OutlookStoreFixture())
            {
                var worker = new OutlookWorker();
                var ctx = new OutlookSyncContextInfo { Url = store.ContextUrl };
                var appointment = Review();
                appointment.Start = new NullableDate { Set = true, DateTime = DateTime.Today.AddYears(2) };
                appointment.End = new NullableDate { Set = true, DateTime = DateTime.Today.AddYears(2).AddHours(1) };
                ObjectResponseInfo contactsResponse, appointmentsResponse;

                Put(worker, ctx, null, new[] { appointment }, out contactsResponse, out appointmentsResponse);

                var wide = new RequestObjectInfo { Restrictions = new RequestObjectInfoRestrictions { DateMinUtc = DateTime.UtcNow.AddDays(-1), DateMaxUtc = DateTime.UtcNow.AddYears(3) } };
                Assert.Empty(worker.GetItems(ctx, false, null, null, wide).Appointments ?? new OutlookAppointmentInfo[0]);
            }
        }

        [Fact]
        public void AppointmentOnTheLastDayOfTheWindowIsFound()
        {
            using (var store = new OutlookStoreFixture())
            {
                var worker = new OutlookWorker();
                var ctx = new OutlookSyncContextInfo { Url = store.ContextUrl };
                var appointment = Review();
                ObjectResponseInfo contactsResponse, appointmentsResponse;
                Put(worker, ctx, null, new[] { appointment }, out contactsResponse, out appointmentsResponse);

                var window = new RequestObjectInfo { Restrictions = new RequestObjectInfoRestrictions { DateMinUtc = DateTime.UtcNow.AddDays(-1), DateMaxUtc = MeetingStart.AddHours(1).ToUniversalTime() } };
                Assert.Equal(appointment.Id, Assert.Single(worker.GetItems(ctx, false, null, null, window).Appointments).Id);
            }
        }

        [Fact]
        public void SentMailIsFiledInSentItems()
        {
            using (var store = new OutlookStoreFixture())
            {
                var worker = new OutlookWorker();
                var mail = new EmailContact { Email = "ada@example.com", Subject = "Quotation", HtmlBody = "<p>Please find the quotation.</p>" };

                var response = Assert.Single(worker.SendEmailContacts(new[] { mail }, TimeSpan.Zero, TimeSpan.Zero));

                Assert.True(response.Ok, response.Error);
                dynamic sentItems = ((dynamic)OutlookWorker.GetOutlookApp()).GetNamespace("MAPI").GetDefaultFolder(5).Items; // olFolderSentMail
                Assert.Equal(1, (int)sentItems.Count);
                dynamic sent = sentItems.Item(1);
                Assert.Equal("Quotation", (string)sent.Subject);
                Assert.True((bool)sent.Sent);
                Assert.Equal("ada@example.com", (string)sent.Recipients.Item(1).Address);
            }
        }

        [Fact]
        public void SendInvitesDisplaysAMeetingWithoutAttendeesInTheCalendar()
        {
            using (var store = new OutlookStoreFixture())
            {
                var worker = new OutlookWorker();
                var meeting = new MeetingRequest { Subject = "Budget review", Location = "Room 4", Start = MeetingStart, End = MeetingStart.AddHours(1) };

                // A failure is shown in a message box, which would hold the test: the display runs aside and has to end.
                var display = new Thread(() => worker.DisplayMeetingRequest(meeting, false, false)) { IsBackground = true };
                display.Start();

                Assert.True(display.Join(TimeSpan.FromSeconds(60)), "Send Invites showed an error instead of the meeting");
                dynamic calendar = ((dynamic)OutlookWorker.GetOutlookApp()).GetNamespace("MAPI").GetDefaultFolder(9).Items; // olFolderCalendar
                Assert.Equal(1, (int)calendar.Count);
                Assert.Equal("Budget review", (string)calendar.Item(1).Subject);
            }
        }
    }
}
