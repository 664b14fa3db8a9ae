using System;
using System.Linq;
using Newtonsoft.Json.Linq;
using WellaBex.CommonData;
using WellaBex.CommonData.DataValidation;
using WellaBex.Integration.ApiSyncClient.ApiObjects;
using WellaBex.Integration.ApiSyncClient.Factories;
using Xunit;

namespace WellaBex.Integration.ApiSyncClient.Tests
{
    /// <summary>
    /// The service-map factories of the API client: the queries they send and what they make of
    /// the answers.
    /// </summary>
    public class ApiFactoryTests : ApiTestBase
    {
        private static readonly Guid Prefixes = ObjectTypeID.ContactPrefixes;

        private void AddNamedObject(string name, bool enabled)
        {
            Server.Records("namedobjects").Add(JObject.FromObject(new ApiNamedObject
            {
                Id = Guid.NewGuid(),
                ObjectTypeID = Prefixes,
                Name = name,
                Enabled = enabled,
            }));
        }

        [Fact]
        public void NamedObjectsAreReadByTypeWithTheEnabledFilter()
        {
            AddNamedObject("Dr.", true);

            var items = new NamedObjectFactory().ReadByType(Prefixes, true).ToArray();

            Assert.Equal("Dr.", items.Single().Name);
            Assert.Equal(Prefixes, items.Single().ObjectTypeId);
            var seen = Server.Requests.Single();
            Assert.Equal("/api/namedobjects", seen.Url.AbsolutePath);
            Assert.Equal("ObjectTypeID eq guid'" + Prefixes.ToString("D") + "' and Enabled eq true", seen.Query("$filter"));
        }

        [Fact]
        public void LookupValueExistsOnlyWhenTheServerListsIt()
        {
            var validator = new LookupValidator();

            Assert.False(validator.LookupValueExists(LookupType.ContactNamePrefix, "Dr."));
            Assert.Equal("1", Server.Requests.Single().Query("$top"));
            Assert.Equal("ObjectTypeID eq guid'" + Prefixes.ToString("D") + "' and Name eq 'Dr.'", Server.Requests.Single().Query("$filter"));

            AddNamedObject("Dr.", true);
            Assert.True(validator.LookupValueExists(LookupType.ContactNamePrefix, " Dr. "));

            // A blank name is not asked for.
            int asked = Server.Requests.Count;
            Assert.False(validator.LookupValueExists(LookupType.ContactNamePrefix, "  "));
            Assert.Equal(asked, Server.Requests.Count);
            Assert.Throws<ArgumentException>(() => validator.LookupValueExists(LookupType.Undefined, "x"));
        }

        [Fact]
        public void RemoteIdIsWrittenAndReadBackThroughTheRelationUrl()
        {
            var relType = Guid.NewGuid();
            var objectId = Guid.NewGuid();
            var worker = new ApiRelationWorker("other-key", new Uri(Server.BaseUri, "api/contactrelations").AbsoluteUri, relType, relType);

            Assert.Null(worker.Get(objectId).RemoteId);

            worker.Set(objectId, new ObjectRef { RemoteId = "OL-42" });
            var read = worker.Get(objectId);

            Assert.Equal("OL-42", read.RemoteId);
            var put = Server.Requests.Single(r => r.Method == "PUT");
            Assert.Equal("/api/contactrelations/" + objectId.ToString("D"), put.Url.AbsolutePath);
            Assert.Equal("other-key", put.ApiKey);
            Assert.Equal(relType, (Guid)JObject.Parse(put.Body)["SyncIds"][0]["SyncTypeRefId"]);
        }

        [Fact]
        public void RemoteIdIsReadBackWhenCoreAndRemoteRelationTypesDiffer()
        {
            var objectId = Guid.NewGuid();
            var worker = new ApiRelationWorker("other-key", new Uri(Server.BaseUri, "api/contactrelations").AbsoluteUri, Guid.NewGuid(), Guid.NewGuid());

            worker.Set(objectId, new ObjectRef { RemoteId = "OL-7" });

            Assert.Equal("OL-7", worker.Get(objectId).RemoteId);
        }

        [Fact]
        public void PermissionsAreReadWithTheirQueryAndMapped()
        {
            var objectId = Guid.NewGuid();
            var userId = Guid.NewGuid();
            Server.Records("objectpermissions").Add(JObject.FromObject(new ApiObjectPermission
            {
                ID = Guid.NewGuid(),
                ObjectID = objectId,
                UserID = userId,
                Enabled = (byte)ObjectPermissionMode.Allowed,
            }));

            var read = new ObjectPermissionFactory().ReadPermissions(objectId, null, new[] { userId }).Single();

            Assert.Equal(objectId, read.ObjectId);
            Assert.Equal(userId, read.UserId);
            Assert.Equal(ObjectPermissionMode.Allowed, read.Enabled);
            var seen = Server.Requests.Single();
            Assert.Equal("/api/objectpermissions/read", seen.Url.AbsolutePath);
            Assert.Equal(objectId.ToString(), seen.Query("objectId"));
            Assert.Null(seen.Query("permissionId"));
            Assert.Equal("[" + userId + "]", seen.Query("userIds"));
        }
    }
}
