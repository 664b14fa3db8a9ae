using System;
using System.IO;
using System.Linq;
using Newtonsoft.Json.Linq;
using WellaBex.Integration.ApiSyncClient.ApiObjects;
using WellaBex.Integration.ApiSyncClient.Factories;
using WellaBex.Integration.Outlook.OutlookSync;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using Xunit;

namespace WellaBex.Integration.ApiSyncClient.Tests
{
    /// <summary>
    /// Filing a mail as an activity through the web service (OutlookSyncUploadActivityFactory):
    /// finding the contact, creating the activity and uploading its attachment.
    /// </summary>
    public class ActivityFilingTests : ApiTestBase
    {
        private readonly Guid contactId = Guid.NewGuid();

        public ActivityFilingTests()
        {
            Server.KeyNames["contacts"] = "ContactId";
            Server.KeyNames["activities"] = "ActivityId";
            Server.Records("contacts").Add(JObject.FromObject(new ApiContact
            {
                ContactId = contactId,
                FirstName = "Ann",
                LastName = "Lee",
                Email = "Ann.Lee@example.com",
            }));
        }

        [Fact]
        public void ContactIsSearchedByAddressOrByNameWithoutAddress()
        {
            var found = new OutlookSyncUploadActivityFactory().FindContactByEmailAndName("ann.lee@example.com",
                new WellaBex.CommonData.CContactName { FirstName = "Ann", LastName = "Lee" });

            Assert.Equal(contactId, found.ContactId);
            Assert.Equal("Ann.Lee@example.com", found.Email);
            var query = Server.Requests.Single();
            Assert.Equal("/api/contacts", query.Url.AbsolutePath);
            Assert.Equal("Email eq 'ann.lee@example.com' or Coords/any(c: c/Coord eq 'ann.lee@example.com')"
                + " or (FirstName eq 'Ann' and LastName eq 'Lee' and (Email eq null or Email eq ''))", query.Query("$filter"));
        }

        [Fact]
        public void MailIsFiledAsActivityOfTheContactWithItsAttachment()
        {
            var factory = new OutlookSyncUploadActivityFactory();
            string attachment = Path.Combine(Path.GetTempPath(), "apisync-" + Guid.NewGuid().ToString("N") + ".txt");
            File.WriteAllText(attachment, "quote attached");
            try
            {
                var contact = factory.LoadContact(contactId);
                var activityId = Guid.NewGuid();
                var typeId = Guid.NewGuid();
                var sent = new DateTime(2026, 6, 2, 10, 0, 0);

                var result = factory.InsertEmail(new ActivityData
                {
                    Id = activityId,
                    ActivityTypeId = typeId,
                    Subject = "Your quote",
                    Body = "Please find the quote.",
                    CompletedDate = sent,
                    MainAttachmentPath = attachment,
                }, contact, null);

                Assert.False(result.HasValue);
                var create = Server.Requests.Single(r => r.Url.AbsolutePath == "/api/activities/CreateEmail");
                var body = JObject.Parse(create.Body);
                Assert.Equal(activityId, (Guid)body["ActivityId"]);
                Assert.Equal(contactId, (Guid)body["ContactId"]);
                Assert.Equal(typeId, (Guid)body["ActivityTypeId"]);
                Assert.Equal("Your quote", (string)body["Description"]);
                Assert.Equal("Ann.Lee@example.com", (string)body["UsedCoord"]);

                var upload = Server.Requests.Single(r => r.Url.AbsolutePath == "/api/objectattachments/upload");
                Assert.Contains("quote attached", upload.Body);
                Assert.Contains(activityId.ToString(), upload.Body);
                Assert.Contains("name=fileLen", upload.Body.Replace("\"", ""));

                // The filed mail is found again by its id.
                Assert.True(factory.CheckActivityExists(activityId));
            }
            finally
            {
                File.Delete(attachment);
            }
        }

        [Fact]
        public void RejectedActivityUploadsNoAttachment()
        {
            Server.Fail["/api/activities/CreateEmail"] = new System.Collections.Generic.KeyValuePair<int, string>(403, "No right to log activities");
            var factory = new OutlookSyncUploadActivityFactory();

            var result = factory.InsertEmail(new ActivityData { Id = Guid.NewGuid(), Subject = "x", MainAttachmentPath = "never-read.txt" }, factory.LoadContact(contactId), null);

            Assert.True(result.HasValue);
            Assert.Equal("No right to log activities", result.UserFriendlyError);
            Assert.DoesNotContain(Server.Requests, r => r.Url.AbsolutePath.Contains("objectattachments"));
        }

        [Fact]
        public void ActivityTypesAreEnabledOnesWithEmailFirst()
        {
            foreach (var type in new[] { new { Name = "Call", Order = 1, Enabled = true }, new { Name = "Visit", Order = 2, Enabled = false }, new { Name = "Email", Order = 5, Enabled = true } })
                Server.Records("activities").Add(new JObject { ["ActivityTypeId"] = Guid.NewGuid(), ["Name"] = type.Name, ["Order"] = type.Order, ["Enabled"] = type.Enabled });

            var types = new OutlookSyncUploadActivityFactory().GetAvailableActivityTypes();

            Assert.Equal(new[] { "Email", "Call" }, types.Select(t => t.Name));
            Assert.Equal("/api/activities/activitytypes", Server.Requests.Single().Url.AbsolutePath);
        }
    }
}
