using System;
using System.Collections.Generic;
using System.Linq;
using WellaBex.CommonData;
using WellaBex.CommonData.CacheControl;
using WellaBex.CommonData.DataFactory;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace WellaBex.BusinessLayer.Core.Tests
{
    /// <summary>
    /// In-memory stand-ins for the data factories and caches the security managers read through.
    /// </summary>
    internal sealed class FakeGlobalCache : IGlobalCache
    {
        public Guid CurrentUserId { get; set; }
        public string ConnectionString { get { return null; } }
        public Guid? CurrentApplicationId { get { return null; } }
        public IDisposable InvalidateCacheLock() { return new System.IO.MemoryStream(); }
    }

    internal sealed class FakeSessionCache : ISessionCache
    {
        private readonly Dictionary<string, object> items = new Dictionary<string, object>();

        private static string Key(Type type, string key) { return type.FullName + "|" + key; }

        public void SetCache(object value, Type typeCache, string keyCache, CacheLevel cacheLevel) { items[Key(typeCache, keyCache)] = value; }

        public object GetCache(Type typeCache, string keyCache)
        {
            object value;
            return items.TryGetValue(Key(typeCache, keyCache), out value) ? value : null;
        }

        public void EnsureCachedObject<T>(out T value, Type typeCache, string keyCache, CacheLevel cacheLevel) where T : class, new()
        {
            EnsureCachedObject(out value, typeCache, keyCache, cacheLevel, () => new T());
        }

        public void EnsureCachedObject<T>(out T value, Type typeCache, string keyCache, CacheLevel cacheLevel, Func<T> initializer) where T : class
        {
            value = GetCache(typeCache, keyCache) as T;
            if (value == null)
                SetCache(value = initializer(), typeCache, keyCache, cacheLevel);
        }

        public void NewSession(Guid userId) { items.Clear(); }
    }

    internal sealed class FakeNamedObjectFactory : INamedObjectFactory
    {
        public readonly List<CNamedObject> Items = new List<CNamedObject>();

        public IEnumerable<CNamedObject> ReadByType(Guid objectType, bool enabledOnly) { return Items.Where(x => x.ObjectTypeId == objectType).ToList(); }
        public string GetName(Guid id) { return Items.Where(x => x.Id == id).Select(x => x.Name).FirstOrDefault(); }
        public IObjectWrapper<CNamedObject> Load(Guid id) { return Items.Where(x => x.Id == id).Select(x => new ObjectWrapper<CNamedObject>(x, null)).FirstOrDefault(); }
        public IObjectWrapper<CNamedObject> CreateStub(Guid id) { return new ObjectWrapper<CNamedObject>(new CNamedObject { Id = id }, null); }
        public ValidationResult Save(IObjectWrapper<CNamedObject> value) { return ValidationResult.BuildSuccess(); }
        public ValidationResult Insert(IObjectWrapper<CNamedObject> value) { Items.Add(value.CommonObject); return ValidationResult.BuildSuccess(); }
    }

    internal sealed class FakePermissionFactory : IObjectPermissionFactory
    {
        public readonly List<CObjectPermission> Items = new List<CObjectPermission>();

        public void Allow(Guid objectId, Guid permissionId, Guid argument)
        {
            Items.Add(new CObjectPermission { Id = Guid.NewGuid(), ObjectId = objectId, PermissionId = permissionId, ArgumentId = argument, Enabled = ObjectPermissionMode.Allowed });
        }

        public IEnumerable<CObjectPermission> ReadPermissions(Guid? objectId, Guid? permissionId, Guid[] userIds)
        {
            return Items.Where(x => (objectId == null || x.ObjectId == objectId) && (permissionId == null || x.PermissionId == permissionId)
                && (userIds == null || userIds.Contains(x.UserId))).ToList();
        }

        public IObjectWrapper<CObjectPermission> Wrap(CObjectPermission value) { return new ObjectWrapper<CObjectPermission>(value, null); }
        public IObjectWrapper<CObjectPermission> Load(Guid id) { throw new NotSupportedException(); }
        public IObjectWrapper<CObjectPermission> CreateStub(Guid id) { return Wrap(new CObjectPermission { Id = id }); }
        public ValidationResult Save(IObjectWrapper<CObjectPermission> value) { return ValidationResult.BuildSuccess(); }
        public ValidationResult Insert(IObjectWrapper<CObjectPermission> value) { Items.Add(value.CommonObject); return ValidationResult.BuildSuccess(); }
    }

    internal sealed class FakeUserSettings : IUserSettingsManager
    {
        public bool IsActivityManager(Guid userId) { return false; }
    }

    internal sealed class FakeRestrictions : IPermissionRestrictions, IPermissionRestrictionsFactory
    {
        public PermissionRestricted PermissionRestricted { get; set; }
        public HashSet<Guid> Ids = new HashSet<Guid>();
        public HashSet<Guid> AccountableUsers = new HashSet<Guid>();

        public bool Contains(Guid id) { return Ids.Contains(id); }
        public HashSet<Guid> GetIds() { return Ids; }
        public IPermissionRestrictions GetForAccounts(Guid userId) { return this; }
        public IPermissionRestrictions GetForContacts(Guid userId) { return this; }
        public IPermissionRestrictions GetAccountableUsers(Guid userId)
        {
            return new FakeRestrictions { PermissionRestricted = PermissionRestricted.Some, Ids = AccountableUsers };
        }
    }

    internal sealed class FakeObjectQueries : ISessionObjectQueryManager
    {
        public readonly Dictionary<Guid, AccountOwnershipInfo> Accounts = new Dictionary<Guid, AccountOwnershipInfo>();
        public readonly Dictionary<Guid, SharedPermissionIds> Shared = new Dictionary<Guid, SharedPermissionIds>();

        public SharedPermissionIds GetSharedPermissions(IAccountRefObject account)
        {
            SharedPermissionIds ids;
            return Shared.TryGetValue(account.AccountId, out ids) ? ids : new SharedPermissionIds();
        }

        public AccountOwnershipInfo GetOwnerId(IAccountRefObject account) { return Accounts[account.AccountId]; }
        public Guid ContactOwner;

        public Guid GetOwnerId(IContactRefObject contact) { return ContactOwner; }
        public Guid GetOwnerId(object source) { return Guid.Empty; }
        public IAccountRefObject GetAccountRefObject(IContactRefObject contact) { return null; }
        public IAccountRefObject GetAccountRefObject(object source) { return source as IAccountRefObject; }
        public IContactRefObject GetContactRefObject(object source) { return null; }
    }

    internal sealed class FakeDbOptions : IDbOptionsFactory
    {
        public readonly Dictionary<int, string> Values = new Dictionary<int, string>();

        public IEnumerable<KeyValuePair<int, string>> ReadAllValues() { return Values; }
        public string GetValue(int key) { string v; return Values.TryGetValue(key, out v) ? v : null; }
        public void SetValue(int key, string value) { Values[key] = value; }
        public COptionValue GetOption(Guid optionId) { throw new NotSupportedException(); }
        public void SetOption(Guid optionId, COptionValue value) { throw new NotSupportedException(); }
    }
}
