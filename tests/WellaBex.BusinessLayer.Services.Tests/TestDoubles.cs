using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using WellaBex.CommonData;
using WellaBex.CommonData.CacheControl;
using WellaBex.CommonData.DataFactory;
using WellaBex.CommonData.DataManagement;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace WellaBex.BusinessLayer.Services.Tests
{
    /// <summary>
    /// In-memory stand-ins for the data factories, security managers and caches the services use.
    /// </summary>
    internal sealed class FakeAccountFactory : IAccountFactory
    {
        public readonly Dictionary<Guid, CAccount> Stored = new Dictionary<Guid, CAccount>();

        public IObjectWrapper<CAccount> LoadByName(string name)
        {
            return Stored.Values.Where(a => string.Equals(a.Name, name, StringComparison.OrdinalIgnoreCase)).Select(Wrap).FirstOrDefault();
        }

        public IObjectWrapper<CAccount> Load(Guid id) { CAccount a; return Stored.TryGetValue(id, out a) ? Wrap(a) : null; }
        public IObjectWrapper<CAccount> CreateStub(Guid id) { return Wrap(new CAccount { AccountId = id }); }
        public ValidationResult Insert(IObjectWrapper<CAccount> value) { return Save(value); }

        public ValidationResult Save(IObjectWrapper<CAccount> value)
        {
            var a = value.CommonObject;
            if (string.IsNullOrEmpty(a.Name))
                a.Name = a.CoreName;
            Stored[a.AccountId] = a;
            return ValidationResult.BuildSuccess();
        }

        public void Delete(Guid id) { Stored.Remove(id); }
        private static IObjectWrapper<CAccount> Wrap(CAccount a) { return new ObjectWrapper<CAccount>(a, null); }
    }

    internal sealed class FakeContactFactory : IContactFactory
    {
        public readonly Dictionary<Guid, CContact> Stored = new Dictionary<Guid, CContact>();

        public IObjectWrapper<CContact> Load(Guid id) { CContact c; return Stored.TryGetValue(id, out c) ? Wrap(c) : null; }
        public IObjectWrapper<CContact> CreateStub(Guid id) { return Wrap(new CContact { ContactId = id }); }
        public ValidationResult Insert(IObjectWrapper<CContact> value) { return Save(value); }
        public ValidationResult Save(IObjectWrapper<CContact> value) { Stored[value.CommonObject.ContactId] = value.CommonObject; return ValidationResult.BuildSuccess(); }
        public void Delete(Guid id) { Stored.Remove(id); }
        public IEnumerable<IObjectWrapper<CContact>> LoadByName(Guid? accountId, CContactName name, PagingInfo pagingInfo) { return new IObjectWrapper<CContact>[0]; }
        private static IObjectWrapper<CContact> Wrap(CContact c) { return new ObjectWrapper<CContact>(c, null); }
    }

    internal sealed class FakeSecurity : ISessionSecurityManager
    {
        public bool Admin;
        public bool MayCreate = true;

        public bool IsAdmin() { return Admin; }
        public bool HasAccessToModule(ObjectTypeID objectType, AccessPermissionLevels level)
        {
            return level != AccessPermissionLevels.Create || MayCreate;
        }

        public bool HasAccessToAction(PermittedAction id) { throw new NotSupportedException(); }
        public CNamedObject FindProfile(string uiProfile) { throw new NotSupportedException(); }
        public bool IsLoggedIn() { return true; }
        public bool IsOwnerOfAnything() { return false; }
        public ISessionPermissions Permissions { get { throw new NotSupportedException(); } }
        public void OnStartUserSession(CUser user) { throw new NotSupportedException(); }
        public bool IsActivityManager() { return false; }
        public bool HasAccessToModule(ObjectTypeID objectType, bool noAdminAssumption, params Guid[] permissions) { throw new NotSupportedException(); }
        public bool HasAccessToModule(ObjectTypeID objectType, bool noAdminAssumption, AccessPermissionLevels level) { throw new NotSupportedException(); }
        public bool HasAccessToModule(ObjectTypeID objectType, OwnershipMode mode) { throw new NotSupportedException(); }
    }

    internal sealed class FakeOwnership : ISessionOwnershipManager
    {
        public CheckCanPerformAttemptResult Result = CheckCanPerformAttemptResult.Success;
        public readonly List<OwnershipMode> AskedModes = new List<OwnershipMode>();

        public CheckCanPerformAttemptResult IsOwnerOfAccount(IAccountRefObject accountObject, OwnershipMode mode) { AskedModes.Add(mode); return Result; }
        public CheckCanPerformAttemptResult IsOwnerOfContact(IContactRefObject contactObject, OwnershipMode mode) { AskedModes.Add(mode); return Result; }
        public CheckCanPerformAttemptResult IsOwnerOfAccount(Guid accountId, OwnershipMode mode) { AskedModes.Add(mode); return Result; }
        public CheckCanPerformAttemptResult IsOwnerOfContact(Guid contactId, OwnershipMode mode) { AskedModes.Add(mode); return Result; }
        public CheckOwnerResult IsOwner(object obj, ObjectTypeID objectType, OwnershipMode mode) { throw new NotSupportedException(); }
        public CheckOwnerResult IsOwner(object obj, ObjectTypeID objectType, OwnershipMode mode, bool omitFailures) { throw new NotSupportedException(); }
        public IEnumerable<CheckOwnerResult> IsOwnerChain(object obj, ObjectTypeID objectType, OwnershipMode mode, bool omitFailures) { throw new NotSupportedException(); }
    }

    internal sealed class FakeGlobalCache : IGlobalCache
    {
        public Guid CurrentUserId { get; set; }
        public string ConnectionString { get { return null; } }
        public Guid? CurrentApplicationId { get { return null; } }
        public IDisposable InvalidateCacheLock() { return new System.IO.MemoryStream(); }
    }

    /// <summary>The extended fields of one account or contact: addresses, notes, type lists, lead imports.</summary>
    internal sealed class FakeFields : IAccountExtendedFieldProvider, IContactExtendedFieldProvider
    {
        public CAddressInfo BillingAddress { get; set; }
        public CAddressInfo ShipmentAddress { get; set; }
        public readonly List<string> Notes = new List<string>();
        public readonly Dictionary<int, FakeTypeList> TypeLists = new Dictionary<int, FakeTypeList>();
        public readonly List<string> LeadImports = new List<string>();
        public IExtendedField[] Custom = new IExtendedField[0];
        public IExtendedField[] Updated;

        public FakeFields() { BillingAddress = new CAddressInfo(); }

        public IExtendedField[] GetFields() { return Custom; }
        public void UpdateFields(IExtendedField[] fields) { Updated = fields; }
        public IExtendedField FindExtendedField(string name) { return null; }
        public bool ImportNote(string note, bool checkUniqueness) { Notes.Add(note); return true; }

        public ITypeList GetTypeList(int ordinal)
        {
            FakeTypeList list;
            if (!TypeLists.TryGetValue(ordinal, out list))
                TypeLists[ordinal] = list = new FakeTypeList();
            return list;
        }

        public bool HasExtraCooords { get { return false; } }
        public CAddressInfo GetExtraAddress(Guid coordId) { throw new NotSupportedException(); }
        public CAddressInfo GetExtraAddress(Guid coordId, bool autoCreate) { throw new NotSupportedException(); }
        public SetCoordResult SetExtraAddress(Guid coordId, CAddressInfo address) { throw new NotSupportedException(); }
        public SetCoordResult SetExtraCoord(Guid coordId, string value, bool emptyOnly) { throw new NotSupportedException(); }
        public string GetExtraCoord(Guid coordId) { throw new NotSupportedException(); }

        public void ImportExtendedFieldsFromLead(ILeadRefObject lead) { LeadImports.Add("fields " + lead.LeadId); }
        public void ImportNotesFromLead(ILeadRefObject lead) { LeadImports.Add("notes " + lead.LeadId); }
        public void ImportTasksFromLead(ILeadRefObject lead) { LeadImports.Add("tasks " + lead.LeadId); }
    }

    internal sealed class FakeTypeList : ITypeList
    {
        public readonly List<Guid> Ids = new List<Guid>();
        public void Assign(Guid id) { Ids.Add(id); }
        public void Remove(Guid id) { Ids.Remove(id); }
        public bool Contains(Guid id) { return Ids.Contains(id); }
        public IEnumerable<Guid> GetIds() { return Ids; }
    }

    internal sealed class FakeExtendedFields : IExtendedFieldProviderFactory
    {
        public readonly Dictionary<Guid, FakeFields> Fields = new Dictionary<Guid, FakeFields>();
        public IExtendedField[] Custom = new IExtendedField[0];

        public FakeFields For(Guid id)
        {
            FakeFields f;
            if (!Fields.TryGetValue(id, out f))
                Fields[id] = f = new FakeFields { Custom = Custom };
            return f;
        }

        public IAccountExtendedFieldProvider ExtendAccount(IAccountRefObject account) { return For(account.AccountId); }
        public IContactExtendedFieldProvider ExtendContact(IContactRefObject contact) { return For(contact.ContactId); }
    }

    internal sealed class FakeCharacteristic : ICharacteristic
    {
        public Guid Id { get; set; }
        public string Name { get; set; }
        public string Description { get { return null; } }
        public Guid GetId() { return Id; }
    }

    internal sealed class FakeCharacteristics : ICharacteristicCollection
    {
        public readonly List<ICharacteristic> Items = new List<ICharacteristic>();

        public ICharacteristic AddNew(string name)
        {
            var c = new FakeCharacteristic { Id = Guid.NewGuid(), Name = name };
            Items.Add(c);
            return c;
        }

        public void Save() { }
        public void Remove(ICharacteristic value) { Items.Remove(value); }
        public IEnumerator<ICharacteristic> GetEnumerator() { return Items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    internal sealed class FakeBusinessCache : IBusinessCache
    {
        public readonly Dictionary<string, Guid> Accounts = new Dictionary<string, Guid>(StringComparer.OrdinalIgnoreCase);
        public readonly FakeCharacteristics AccountTypes = new FakeCharacteristics();

        public Guid[] GetAccountIdsByNames(string[] accountNames, Action<int> resolvingProcessCallback)
        {
            return accountNames.Select(n => Accounts.ContainsKey(n) ? Accounts[n] : Guid.Empty).ToArray();
        }

        public CContactName[][] GetContactNamesWithAccountID(Guid[] accountIds, ContactNameFlag collectName, Converter<CContactName, CContactName> converter, Action<int> resolvingProcessCallback)
        {
            return new CContactName[accountIds.Length][];
        }

        public ICharacteristicCollection GetCharacteristics(ObjectType type, int ordinal)
        {
            return type == ObjectType.Account && ordinal == 1 ? AccountTypes : new FakeCharacteristics();
        }

        public IEnumerable<CNamedObject> GetNamedObjects(ObjectTypeID typeId) { return new CNamedObject[0]; }
        public HierarchicalNamedCollection<CNamedObject> GetNamedObjectsAsHierarchy(Guid topId) { throw new NotSupportedException(); }
        public Guid[] GetAccountIdsByExternalIds(string[] externalIds, Guid fieldId, Action<int> resolvingProcessCallback) { throw new NotSupportedException(); }
        public Guid[] GetContactIdsByExternalIds(string[] externalIds, Guid fieldId, Action<int> resolvingProcessCallback) { throw new NotSupportedException(); }
    }

    internal sealed class FakeAddressServices : IAddressInfoServices
    {
        public string DefaultCountryCode { get { return "US"; } }
        public string ResolveCountryName(CCountryInfo info) { return null; }
        public CCountryInfo ResolveCountry(CCountryInfo source) { return source; }
        public CCountryInfo? ResolveCountry(string nameOrCode) { return null; }
    }
}
