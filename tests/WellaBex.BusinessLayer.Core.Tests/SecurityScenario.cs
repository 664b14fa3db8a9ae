using System;
using WellaBex.BusinessLayer.Services;
using WellaBex.CommonData;
using WellaBex.CommonData.CacheControl;
using WellaBex.CommonData.DataFactory;

namespace WellaBex.BusinessLayer.Core.Tests
{
    /// <summary>
    /// One signed-in user with an access profile whose permission entries the test chooses; the
    /// factories the managers resolve through the service map are registered here.
    /// </summary>
    internal sealed class SecurityScenario
    {
        public readonly Guid UserId = Guid.NewGuid();
        public readonly Guid ProfileId = Guid.NewGuid();
        public readonly FakeGlobalCache GlobalCache = new FakeGlobalCache();
        public readonly FakeSessionCache SessionCache = new FakeSessionCache();
        public readonly FakeNamedObjectFactory Profiles = new FakeNamedObjectFactory();
        public readonly FakePermissionFactory Permissions = new FakePermissionFactory();
        public readonly FakeRestrictions Restrictions = new FakeRestrictions();
        public readonly FakeObjectQueries Objects = new FakeObjectQueries();
        public readonly FakeDbOptions Options = new FakeDbOptions();

        public SecurityScenario(string dataAccess)
        {
            GlobalCache.CurrentUserId = UserId;
            Profiles.Items.Add(new CNamedObject
            {
                Id = ProfileId,
                Name = "Sales",
                ObjectTypeId = ObjectTypeID.AccessProfileID,
                Enabled = true,
                XmlData = new AccessProfileXmlData { DataAccess = dataAccess }.ToXml()
            });
            GCF.ServiceMap.RegisterService<IGlobalCache>(GlobalCache);
            GCF.ServiceMap.RegisterService<INamedObjectFactory>(Profiles);
            GCF.ServiceMap.RegisterService<IObjectPermissionFactory>(Permissions);
        }

        /// <summary>Lets the profile pass one permission token on one module (or action when module is empty).</summary>
        public void Allow(Guid module, Guid token)
        {
            Permissions.Allow(ProfileId, module, token);
        }

        public SessionSecurityManager SignIn(bool isAdmin, string profile = "Sales")
        {
            var manager = new SessionSecurityManager(GlobalCache, SessionCache, new FakeUserSettings());
            manager.OnStartUserSession(new CUser { Id = UserId, UserName = "jane", IsAdmin = isAdmin, Profile = profile });
            return manager;
        }

        public SessionOwnershipManager Ownership(bool isAdmin = false)
        {
            return new SessionOwnershipManager(SessionCache, GlobalCache, null, Restrictions,
                new DatabaseSettingsManager(Options), Objects, SignIn(isAdmin));
        }

        public AccountRefObject AddAccount(Guid ownerId, bool isShared = false)
        {
            var id = Guid.NewGuid();
            Objects.Accounts[id] = new AccountOwnershipInfo { OwnerId = ownerId, IsShared = isShared };
            Restrictions.Ids.Add(id);
            return new AccountRefObject(id);
        }
    }
}
