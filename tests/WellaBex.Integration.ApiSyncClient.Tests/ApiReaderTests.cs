using System;
using System.Linq;
using System.Net.Http;
using Newtonsoft.Json.Linq;
using WellaBex.Integration.ApiSyncClient.ApiObjects;
using Xunit;

namespace WellaBex.Integration.ApiSyncClient.Tests
{
    /// <summary>
    /// ApiReader: the URLs, filters, headers and bodies it sends, and how it reads the answers.
    /// </summary>
    public class ApiReaderTests : ApiTestBase
    {
        public ApiReaderTests()
        {
            Server.KeyNames["synctasks"] = "TaskId";
        }

        [Fact]
        public void FilterValuesAreWrittenAsODataLiterals()
        {
            var id = new Guid("0f8fad5b-d9cb-469f-a165-70867728950e");
            string filter = ApiReader.BuildFilter("Name eq {0} and Id eq {1} and Enabled eq {2} and Date ge {3} and Email eq {4}",
                "O'Neil", id, true, new DateTime(2026, 3, 4, 5, 6, 7), null);

            Assert.Equal("Name eq 'O''Neil' and Id eq guid'0f8fad5b-d9cb-469f-a165-70867728950e' and Enabled eq true"
                + " and Date ge datetime'2026-03-04T05:06:07' and Email eq null", filter);
            Assert.Equal("and (Email eq null or Email eq '')", ApiReader.BuildFilter("and (Email eq null or Email eq '')"));
        }

        [Fact]
        public void PostedRecordIsReadBackWithKeyAndDatabaseHeaders()
        {
            var reader = new ApiReader("synctasks", "") { AdditionalQueryString = "meta=syncIds" };
            var id = Guid.NewGuid();
            var due = new DateTime(2026, 5, 1, 9, 30, 0);

            var result = reader.Post(new ApiTask { TaskId = id, NameSubject = "Call back", DueDate = due, ReminderInterval = 15 }, null);
            ApiTask read = reader.Load<ApiTask>(id);

            Assert.False(result.HasValue);
            Assert.Equal("Call back", read.NameSubject);
            Assert.Equal(due, read.DueDate);
            Assert.Equal(15, read.ReminderInterval);
            Assert.Equal(id, read.Id);

            var post = Server.Requests[0];
            Assert.Equal("POST", post.Method);
            Assert.Equal("/api/synctasks", post.Url.AbsolutePath);
            Assert.Equal("syncIds", post.Query("meta"));
            Assert.Equal("key-123", post.ApiKey);
            Assert.Equal("crm1", post.Database);
            Assert.Equal("Call back", (string)JObject.Parse(post.Body)["NameSubject"]);
            // Id is only the key's other name and is not sent.
            Assert.Null(JObject.Parse(post.Body)["Id"]);

            var get = Server.Requests[1];
            Assert.Equal("GET", get.Method);
            Assert.Equal("/api/synctasks/" + id.ToString("D"), get.Url.AbsolutePath);
            Assert.Equal("key-123", get.ApiKey);
        }

        [Fact]
        public void FilteredQueryJoinsTheReadFilterAndPassesParameters()
        {
            Server.Records("synctasks").Add(JObject.FromObject(new ApiTask { TaskId = Guid.NewGuid(), NameSubject = "A", IsCalendar = true }));
            var reader = new ApiReader("synctasks", "IsCalendar eq true");

            var found = reader.QueryListByFilter<ApiTask>(ApiReader.BuildFilter("NameSubject eq {0}", "A"), "$orderby=NameSubject&$top=1").ToArray();

            Assert.Equal("A", found.Single().NameSubject);
            var seen = Server.Requests.Single();
            Assert.Equal("(IsCalendar eq true) and (NameSubject eq 'A')", seen.Query("$filter"));
            Assert.Equal("NameSubject", seen.Query("$orderby"));
            Assert.Equal("1", seen.Query("$top"));
        }

        [Fact]
        public void PagedQueryAsksPageByPageUntilAShortPage()
        {
            for (int i = 0; i < 3; i++)
                Server.Records("synctasks").Add(JObject.FromObject(new ApiTask { TaskId = Guid.NewGuid(), NameSubject = "T" + i }));
            var reader = new ApiReader("synctasks", "");

            var all = reader.QueryList<ApiTask>(2).ToArray();

            Assert.Equal(new[] { "T0", "T1", "T2" }, all.Select(t => t.NameSubject));
            Assert.Equal(2, Server.Requests.Count);
            Assert.Equal("0", Server.Requests[0].Query("$skip") ?? "0");
            Assert.Equal("2", Server.Requests[1].Query("$skip"));
            Assert.All(Server.Requests, r => Assert.Equal("2", r.Query("$top")));
        }

        [Fact]
        public void MissingRecordIsNullUnless404IsDisallowed()
        {
            var reader = new ApiReader("synctasks", "");

            Assert.Null(reader.Load<ApiTask>(Guid.NewGuid()));

            reader.DisallowError404 = true;
            var ex = Assert.Throws<HttpRequestException>(() => reader.Load<ApiTask>(Guid.NewGuid()));
            Assert.Contains("404", ex.Message);
        }

        [Fact]
        public void RejectedWriteReportsTheServersText()
        {
            Server.Fail["/api/activities/CreateEmail"] = new System.Collections.Generic.KeyValuePair<int, string>(400, "Contact is locked");
            var reader = new ApiReader("activities", "");

            var result = reader.Post(new ApiActivity { ActivityId = Guid.NewGuid(), Description = "Hello" }, "/CreateEmail");

            Assert.True(result.HasValue);
            Assert.Equal("Contact is locked", result.UserFriendlyError);
            Assert.Contains("400", result.TechnicalError);
            Assert.Equal("Hello", (string)JObject.Parse(Server.Requests.Single().Body)["Description"]);
        }

        [Fact]
        public void PutChangesTheStoredRecord()
        {
            var id = Guid.NewGuid();
            var reader = new ApiReader("synctasks", "");
            reader.Post(new ApiTask { TaskId = id, NameSubject = "Old", Status = "Not Started" }, null);

            var result = reader.Put(id, new ApiTask { TaskId = id, NameSubject = "New", Status = "Completed" });

            Assert.False(result.HasValue);
            Assert.Equal("PUT", Server.Requests[1].Method);
            Assert.Equal("/api/synctasks/" + id.ToString("D"), Server.Requests[1].Url.AbsolutePath);
            var read = reader.Load<ApiTask>(id);
            Assert.Equal("New", read.NameSubject);
            Assert.Equal("Completed", read.Status);
        }
    }
}
