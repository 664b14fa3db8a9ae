/*
 * Decides whether the current user may edit or delete a given object by combining several checks:
 * module permissions, direct ownership, ownership through accountable users, shared permissions,
 * and ownership of the object's parent account or contact. IsOwnerChain lazily yields one result
 * per check in a fixed order. IsOwner walks that sequence, returns the first success, and
 * otherwise picks the most informative failure. Account and contact verdicts are stored per user
 * and per mode in the session cache, so repeat checks reuse the first computed value. Every
 * module-permission test ends in the params overload of HasAccessToModule, which lets
 * administrators through unless told not to.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using WellaBex.CommonData;
using WellaBex.CommonData.DataManagement;
using WellaBex.CommonData.CacheControl;
using WellaBex.CommonData.DataFactory;

namespace WellaBex.BusinessLayer.Services
{
    [DefaultService(typeof(ISessionOwnershipManager))]
    public class SessionOwnershipManager : ISessionOwnershipManager
    {
        /// <summary>
        /// Cache key for the per-session UserAccessInfo written by CreateUserSession and read by
        /// GetCurrentSession.
        /// </summary>
        private const string CACHEKEY_UserAccessInfo = "UserAccessInfo";
        /// <summary>
        /// Cache key for the user-level profile dictionary that FindProfile builds.
        /// </summary>
        private const string CACHEKEY_Profiles = "Profiles";

        private readonly ISessionCache _sessionCache;
        private readonly IGlobalCache _globalCache;
        private readonly IDataSecurityManager _dataSecManager;
        private readonly IPermissionRestrictionsFactory _permissionFactory;
        private readonly DatabaseSettingsManager _databaseSettings;
        private readonly ISessionObjectQueryManager _objectQueryManager;
        private readonly ISessionSecurityManager _sessionSecManager;

        public SessionOwnershipManager(
            ISessionCache sessionCache,
            IGlobalCache globalCache,
            IDataSecurityManager dataSecManager,
            IPermissionRestrictionsFactory permissionFactory,
            DatabaseSettingsManager databaseSettingsManager,
            ISessionObjectQueryManager objectQueryManager,
            ISessionSecurityManager sessionSecManager)
        {
            _sessionCache = sessionCache;
            _globalCache = globalCache;
            _dataSecManager = dataSecManager;
            _permissionFactory = permissionFactory;
            _databaseSettings = databaseSettingsManager;
            _objectQueryManager = objectQueryManager;
            _sessionSecManager = sessionSecManager;
        }

        /// <summary>
        /// Read from the global cache on every access, so each check uses whichever user is current
        /// at call time.
        /// </summary>
        private Guid UserId
        {
            get { return _globalCache.CurrentUserId; }
        }

        private bool IsOwnerOf(IHasOwner owner, bool checkOthers)
        {
            return IsOwnerByOwner(owner.OwnerId, checkOthers);
        }

        /// <summary>
        /// Passes omitFailures as false, so failure entries are produced and a parent account or
        /// contact failure can be reported instead of a general one.
        /// </summary>
        public CheckOwnerResult IsOwner(object obj, ObjectTypeID objectType, OwnershipMode mode)
        {
            return IsOwner(obj, objectType, mode, false);
        }

        /// <summary>
        /// All three failure slots start as the same Unknown/Unknown result, which is returned when
        /// the chain yields nothing useful.
        /// </summary>
        public CheckOwnerResult IsOwner(object obj, ObjectTypeID objectType, OwnershipMode mode, bool omitFailures)
        {
            // Failure cases:
            CheckOwnerResult generalFailure = new CheckOwnerResult(CheckCanPerformAttemptResult.Unknown, CheckOwnerCause.Unknown);
            CheckOwnerResult contactError = generalFailure;
            CheckOwnerResult parentError = generalFailure;

            // IsOwnerChain is an iterator, so returning at the first success means the later
            // checks and their queries never run.
            foreach (CheckOwnerResult a in IsOwnerChain(obj, objectType, mode, omitFailures))
            {
                if (a.Success)
                {
                    return a;
                }
                switch (a.Cause)
                {
                    case CheckOwnerCause.OwnerOfParentAccount: parentError = a; break;
                    case CheckOwnerCause.OwnerOfParentContact: contactError = a; break;
                    // Each general failure overwrites the previous one, so the last one yielded
                    // wins. For example, a failed module check yields NoAccessToModule last and
                    // becomes the result.
                    default: generalFailure = a; break;
                }
            }
            // When omitFailures is true, the chain yields parent account or contact entries only
            // on success, so these slots stay Unknown and the general failure is returned.
            if (!omitFailures)
            {
                // A parent account verdict is preferred over a contact verdict. For example, if
                // the account check gave NoAccess and the contact check also failed, the account
                // failure is returned. An Unknown account verdict, which comes from a failed
                // module check, falls through to the contact one.
                if (parentError.DetailedResult != CheckCanPerformAttemptResult.Unknown)
                {
                    return parentError;
                }
                else if (contactError.DetailedResult != CheckCanPerformAttemptResult.Unknown)
                {
                    return contactError;
                }
            }
            return generalFailure;
        }

        private bool IsOwnerOfAnything()
        {
            return _sessionSecManager.IsOwnerOfAnything();
        }

        /// <summary>
        /// Checks run in this order: owner of everything, module access, lead manager (leads only),
        /// direct owner, owner through accountable users, parent account, parent contact. With
        /// omitFailures false, each failed check yields an Unknown result that carries its cause,
        /// so callers can tell which checks were tried.
        /// </summary>
        public IEnumerable<CheckOwnerResult> IsOwnerChain(object obj, ObjectTypeID objectType, OwnershipMode mode, bool omitFailures)
        {
            if (IsOwnerOfAnything())
            {
                yield return CheckOwnerResult.CreateSuccess(CheckOwnerCause.IsOwnerOfEverything);
            }
            else if (!omitFailures)
            {
                yield return new CheckOwnerResult(CheckCanPerformAttemptResult.Unknown, CheckOwnerCause.IsOwnerOfEverything);
            }

            // NoAccessToModule is yielded even when omitFailures is true, and it ends the
            // sequence. If the user is owner of everything, IsOwner has already returned before
            // this point.
            if (!HasAccessToModule(objectType, mode))
            {
                yield return CheckOwnerResult.NoAccessToModule;
                yield break;
            }

            if (objectType == ObjectTypeID.LeadID)
            {
                if (_sessionSecManager.HasAccessToAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_LEADMANAGER))
                {
                    yield return CheckOwnerResult.CreateSuccess(CheckOwnerCause.IsLeadManager);
                }
                else if (!omitFailures)
                {
                    yield return new CheckOwnerResult(CheckCanPerformAttemptResult.Unknown, CheckOwnerCause.IsLeadManager);
                }
            }

            // An empty owner id skips both owner checks entirely, and no failure entries are
            // yielded for them.
            Guid ownerId = _objectQueryManager.GetOwnerId(obj);
            if (ownerId != Guid.Empty)
            {
                if (IsOwnerByOwner(ownerId, false))
                {
                    yield return CheckOwnerResult.CreateSuccess(CheckOwnerCause.IsDirectOwner);
                }
                else if (!omitFailures)
                {
                    yield return new CheckOwnerResult(CheckCanPerformAttemptResult.Unknown, CheckOwnerCause.IsDirectOwner);
                }

                // The second owner check also counts users the current user is accountable for. It
                // is skipped when the database setting is Never.
                RequireExplicitSharedPermissionMode requiredOwnershipLevel = _databaseSettings.RequireExplicitSharedPermissions();
                if (requiredOwnershipLevel != RequireExplicitSharedPermissionMode.Never)
                {
                    if (IsOwnerByOwner(ownerId, true))
                    {
                        yield return CheckOwnerResult.CreateSuccess(CheckOwnerCause.HasVisibilityAndOwnership);

                    }
                    else if (!omitFailures)
                    {
                        yield return new CheckOwnerResult(CheckCanPerformAttemptResult.Unknown, CheckOwnerCause.HasVisibilityAndOwnership);
                    }
                }
            }

            // if the caller is not the owner, and we need to validate it against the object's parent account
            CheckCanPerformAttemptResult accountOwnership = CheckCanPerformAttemptResult.Unknown;
            // The parent account check runs even after the direct owner checks failed. Because
            // IsOwnerOfAccount returns Success when account restrictions are Unrestricted, this
            // entry can succeed for objects the user does not own.
            IAccountRefObject accObj = _objectQueryManager.GetAccountRefObject(obj);
            if (accObj != null)
            {
                accountOwnership = IsOwnerOfAccount(accObj, mode);
                if (accountOwnership == CheckCanPerformAttemptResult.Success || !omitFailures)
                {
                    yield return new CheckOwnerResult(accountOwnership, CheckOwnerCause.OwnerOfParentAccount);
                }
            }

            // if the object has a parent contact, and we need to validate it against the object's parent contact
            CheckCanPerformAttemptResult contactOwnership = CheckCanPerformAttemptResult.Unknown;
            IContactRefObject cntObj = _objectQueryManager.GetContactRefObject(obj);
            if (cntObj != null)
            {
                contactOwnership = IsOwnerOfContact(cntObj, mode);
                if (contactOwnership == CheckCanPerformAttemptResult.Success || !omitFailures)
                {
                    yield return new CheckOwnerResult(contactOwnership, CheckOwnerCause.OwnerOfParentContact);
                }
            }
        }

        public CheckCanPerformAttemptResult IsOwnerOfContact(Guid contactId, OwnershipMode mode)
        {
            // Wraps the bare id so the same cached path as the object overload is used.
            return IsOwnerOfContact(new ContactRefObject(contactId), mode);
        }

        /// <summary>
        /// Resolution order: owner of everything gives Success, unrestricted contact filters give
        /// Success, a contact outside the filters gives NoAccess, and anything else gets a per-mode
        /// cached ownership verdict.
        /// </summary>
        public CheckCanPerformAttemptResult IsOwnerOfContact(IContactRefObject contactObject, OwnershipMode mode)
        {
            if (IsOwnerOfAnything())
            {
                return CheckCanPerformAttemptResult.Success;
            }

            // Ensure we have something that we can check restrictions against...
            IPermissionRestrictions contactFilters = _permissionFactory.GetForContacts(UserId);
            if (contactFilters.PermissionRestricted == PermissionRestricted.Unrestricted)
            {
                return CheckCanPerformAttemptResult.Success; // Not a "real" success, but it is not a failure either.
            }
            Guid contactId = contactObject.ContactId;
            if (contactFilters.Contains(contactId))
            {
                Dictionary<Guid, CheckCanPerformAttemptResult> ownerContacts;
                // The key depends on mode and throws for modes other than Delete and Edit, so Edit
                // and Delete verdicts are cached separately. The dictionary is used without a null
                // check.
                _sessionCache.EnsureCachedObject(out ownerContacts, GetType(), CACHEKEY_OwnerOfContact(mode), CacheLevel.User);
                CheckCanPerformAttemptResult result;
                if (ownerContacts.ContainsKey(contactId))
                {
                    result = ownerContacts[contactId];
                }
                else
                {
                    // Unknown and NoAccess verdicts are cached as well, so a denial is reused for
                    // as long as this user-level cache entry lives.
                    result = DetectIfOwnerOfContact(contactObject, mode);
                    ownerContacts[contactId] = result;
                }
                return result;
            }

            return CheckCanPerformAttemptResult.NoAccess;
        }

        /// <summary>
        /// Grants access when the contact's owner matches, or otherwise defers to the contact's
        /// parent account. A contact with no parent account gives NoAccess.
        /// </summary>
        private CheckCanPerformAttemptResult DetectIfOwnerOfContact(IContactRefObject contactObject, OwnershipMode mode)
        {
            // Access to module is required... 
            AccessPermissionLevels checkLevel;
            // The out level is not used here. Only the yes/no module answer matters.
            if (!HasAccessToModule(ObjectTypeID.ContactID, mode, out checkLevel))
            {
                return CheckCanPerformAttemptResult.Unknown;
            }

            // Either ownership is in effect...
            Guid contactOwner = _objectQueryManager.GetOwnerId(contactObject);
            // Accountable users count as owners unless the setting is Never.
            if (IsOwnerByOwner(contactOwner, _databaseSettings.RequireExplicitSharedPermissions() != RequireExplicitSharedPermissionMode.Never))
            {
                return CheckCanPerformAttemptResult.Success;
            }

            // ... or ownership of the contact's parent account
            IAccountRefObject accountRefObj = _objectQueryManager.GetAccountRefObject(contactObject);
            if (accountRefObj == null) return CheckCanPerformAttemptResult.NoAccess;
            // Goes through IsOwnerOfAccount, so the account verdict is also cached under the
            // account key.
            return IsOwnerOfAccount(accountRefObj, mode);
        }

        /// <summary>
        /// Each OwnershipMode gets its own cache entry. Any other mode raises ArgumentException.
        /// </summary>
        private static String CACHEKEY_OwnerOfContact(OwnershipMode mode)
        {
            switch (mode)
            {
                case OwnershipMode.Delete: return "OwnerOfContact_Delete";
                case OwnershipMode.Edit: return "OwnerOfContact_Edit";
                default: throw new ArgumentException();
            }
        }

        /// <summary>
        /// Same scheme as the contact keys, with a separate key set so account and contact verdicts
        /// never collide.
        /// </summary>
        private static String CACHEKEY_OwnerOfAccount(OwnershipMode mode)
        {
            switch (mode)
            {
                case OwnershipMode.Delete: return "OwnerOfAccount_Delete";
                case OwnershipMode.Edit: return "OwnerOfAccount_Edit";
                default: throw new ArgumentException();
            }
        }

        public CheckCanPerformAttemptResult IsOwnerOfAccount(Guid accountId, OwnershipMode mode)
        {
            // Wraps the bare id so the same cached path as the object overload is used.
            return IsOwnerOfAccount(new AccountRefObject(accountId), mode);
        }

        /// <summary>
        /// Mirrors IsOwnerOfContact: owner of everything, unrestricted filters, filter membership,
        /// then a per-mode cached verdict from DetectIfOwnerOfAccount.
        /// </summary>
        public CheckCanPerformAttemptResult IsOwnerOfAccount(IAccountRefObject accountObject, OwnershipMode mode)
        {
            if (IsOwnerOfAnything())
            {
                return CheckCanPerformAttemptResult.Success;
            }

            // Ensure we have something that we can check restrictions against...
            IPermissionRestrictions accountFilters = _permissionFactory.GetForAccounts(UserId);
            if (accountFilters.PermissionRestricted == PermissionRestricted.Unrestricted)
            {
                return CheckCanPerformAttemptResult.Success; // Not a "real" success, but it is not a failure either.
            }

            Guid accountId = accountObject.AccountId;
            if (accountFilters.Contains(accountId))
            {
                Dictionary<Guid, CheckCanPerformAttemptResult> ownerAccounts;
                _sessionCache.EnsureCachedObject(out ownerAccounts, GetType(), CACHEKEY_OwnerOfAccount(mode), CacheLevel.User);
                if (ownerAccounts.ContainsKey(accountId))
                {
                    return ownerAccounts[accountId];
                }

                CheckCanPerformAttemptResult result = DetectIfOwnerOfAccount(accountObject, mode);
                ownerAccounts[accountId] = result;

                return result;
            }
            
            return CheckCanPerformAttemptResult.NoAccess;
        }

        /// <summary>
        /// Checks module access at the Edit or Delete level, then ownership, then shared
        /// permissions. Accountable users count as owners unless the setting is Always.
        /// </summary>
        public CheckCanPerformAttemptResult DetectIfOwnerOfAccount(IAccountRefObject accountObject, OwnershipMode mode)
        {
            AccessPermissionLevels checkLevel;
            if (!HasAccessToModule(ObjectTypeID.AccountID, mode, out checkLevel))
                return CheckCanPerformAttemptResult.Unknown;
            AccountOwnershipInfo ownerInfo = _objectQueryManager.GetOwnerId(accountObject);
            RequireExplicitSharedPermissionMode mustHaveEditPermission = _databaseSettings.RequireExplicitSharedPermissions();
            if (IsOwnerByOwner(ownerInfo.OwnerId, mustHaveEditPermission != RequireExplicitSharedPermissionMode.Always))
            {
                return CheckCanPerformAttemptResult.Success;
            }

            // When the setting is not Never, a non-owner also needs the module's edit-shared or
            // delete-shared permission. Administrators pass this check because the admin
            // assumption is left on.
            if (mustHaveEditPermission != RequireExplicitSharedPermissionMode.Never)
            {
                Guid editDeletePermission;
                switch (mode)
                {
                    case OwnershipMode.Delete: editDeletePermission = ObjectPermissions.PERMISSION_MODULE_DATA_DELETE_SHARED; break;
                    case OwnershipMode.Edit: editDeletePermission = ObjectPermissions.PERMISSION_MODULE_DATA_EDIT_SHARED; break;
                    default: throw new NotSupportedException();
                }

                if (!HasAccessToModule(ObjectTypeID.AccountID, false, editDeletePermission))
                {
                    return CheckCanPerformAttemptResult.Unknown;
                }
            }
            else
            {
                // With the setting Never, being able to see the shared account is enough, so the
                // flag looked up below is the Visible level instead of Edit or Delete.
                checkLevel = AccessPermissionLevels.Visible;
            }
            var sharedPerms = _objectQueryManager.GetSharedPermissions(accountObject);
            // The flag is null when the user has no explicit entry at checkLevel.
            bool? r = sharedPerms.GetFlagNullable(UserId, checkLevel);
            // An explicit flag decides on its own: false gives NoAccess even if the account is
            // shared. With no entry, access is granted only when there are no shared permissions
            // at all and the account is marked shared. Example: r null, HasValue false, IsShared
            // true gives Success.
            if (r ?? (!(sharedPerms.HasValue) && ownerInfo.IsShared))
                return CheckCanPerformAttemptResult.Success;
            return CheckCanPerformAttemptResult.NoAccess;
        }

        /// <summary>
        /// Maps Delete to the Delete level and Edit to the Edit level, and hands that level back to
        /// the caller. The user must hold every permission that the level resolves to. Other modes
        /// throw NotSupportedException.
        /// </summary>
        private bool HasAccessToModule(ObjectTypeID moduleId, OwnershipMode mode, out AccessPermissionLevels checkLevel)
        {
            switch (mode)
            {
                case OwnershipMode.Delete: checkLevel = AccessPermissionLevels.Delete; break;
                case OwnershipMode.Edit: checkLevel = AccessPermissionLevels.Edit; break;
                default: throw new NotSupportedException();
            }
            // Along with delete or edit, one should have access to the module too:
            return HasAccessToModule(moduleId, false, ObjectPermissions.ResolvePermissionLevels(checkLevel));
        }

        /// <summary>
        /// An empty owner id is never owned, even when the current user id is also empty. The
        /// current user owns their own records. Other owners count only when checkOthers is true
        /// and the owner is among the users the current user is accountable for.
        /// </summary>
        public bool IsOwnerByOwner(Guid ownerId, bool checkOthers)
        {
            if (ownerId == Guid.Empty)
            {
                return false;
            }
            else if (ownerId == this.UserId)
            {
                return true;
            }
            else if (checkOthers)
            {
                var ownedUsers = _permissionFactory.GetAccountableUsers(UserId);
                if (ownedUsers.Contains(ownerId))
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// With no current user, an inactive placeholder with empty permissions is returned and not
        /// cached. Otherwise the cached session is reused, or the user is loaded and a new session
        /// is built and cached.
        /// </summary>
        private UserAccessInfo GetCurrentSession()
        {
            if (this._globalCache.CurrentUserId == Guid.Empty)
            {
                return new UserAccessInfo { UserInfo = new CUser { IsInactive = true }, Permissions = ObjectPermissions.CreateEmpty() };
            }
            else
            {
                object sessionObj = _sessionCache.GetCache(GetType(), CACHEKEY_UserAccessInfo);
                if (sessionObj is UserAccessInfo)
                {
                    return (UserAccessInfo)sessionObj;
                }
                else
                {
                    IUserFactory factory;
                    GCF.GetService(out factory);
                    IObjectWrapper<CUser> userWrp = factory.Load(_globalCache.CurrentUserId);
                    if (userWrp == null)
                    {
                        // A missing user record is reported as InvalidCastException.
                        throw new InvalidCastException("No current user");
                    }
                    return CreateUserSession(userWrp.CommonObject);
                }
            }
        }

        /// <summary>
        /// Looks up a profile by name or by id, case-insensitively. On a miss, a string that parses
        /// as a Guid is loaded from the server. Returns null when neither lookup finds a match.
        /// </summary>
        public CNamedObject FindProfile(string uiProfile)
        {
            if (uiProfile == null) throw new ArgumentNullException("uiProfile");
            var cache = _sessionCache.GetCache(GetType(), CACHEKEY_Profiles) as Dictionary<string, CNamedObject>;
            if (cache == null)
            {
                // Ids are stored in the "n" format (32 hex digits, no hyphens) alongside names,
                // and ignoring case lets either form match regardless of letter case.
                cache = new Dictionary<string, CNamedObject>(StringComparer.InvariantCultureIgnoreCase);
                foreach (var p in ObjectPermissions.GetAccessProfiles())
                {
                    cache[p.Id.ToString("n")] = p;
                    cache[p.Name] = p;
                }
                _sessionCache.SetCache(cache, GetType(), CACHEKEY_Profiles, CacheLevel.User);
            }
            if (cache.ContainsKey(uiProfile)) return cache[uiProfile];

            Guid profileId;
            // The caller does not have access to the requested profile - it is possible that the profile id is incorrect...
            // ... so we look it up on the server
            if (Guid.TryParse(uiProfile, out profileId))
            {
                INamedObjectFactory factory;
                GCF.GetService(out factory);
                var cNamedObjectWrp = factory.Load(profileId);
                var cNamedObject = cNamedObjectWrp.Unwrap();
                // The loaded object must carry the requested id before it is cached under the
                // caller's exact string.
                if (cNamedObject != null && cNamedObject.Id == profileId)
                {
                    cache[uiProfile] = cNamedObject;
                    return cNamedObject;
                }
            }
            return null;
        }

        public bool HasAccessToModule(ObjectTypeID objectType, OwnershipMode mode)
        {
            // Converts the mode to an access level, then checks every permission that level
            // resolves to, with the admin assumption on.
            return HasAccessToModule(objectType, ObjectPermissions.OwnershipModeToAccessPermissionLevel(mode));
        }

        #region Old access right checks

        public bool HasAccessToModule(ObjectTypeID objectType, AccessPermissionLevels accessLevel)
        {
            return HasAccessToModule(objectType, false, ObjectPermissions.ResolvePermissionLevels(accessLevel));
        }

        /// <summary>
        /// Administrators pass unless noAdminAssumption is true. Unknown and attachment types
        /// always pass. Notes, activities and branches are checked against their parent module's
        /// permissions. Every listed permission must be granted, so an empty list returns true.
        /// </summary>
        public bool HasAccessToModule(ObjectTypeID objectType, Boolean noAdminAssumption, params Guid[] permissions)
        {
            if (!noAdminAssumption && _sessionSecManager.IsAdmin())
            {
                return true;
            }

            if (objectType == ObjectTypeID.Unknown) return true;
            if (objectType == ObjectTypeID.AttachmentID) return true;
            if (objectType == ObjectTypeID.ContactNotes) objectType = ObjectTypeID.ContactID;
            if (objectType == ObjectTypeID.AccountNotes) objectType = ObjectTypeID.AccountID;
            if (objectType == ObjectTypeID.OpportunityNotes) objectType = ObjectTypeID.OpportunityID;
            if (objectType == ObjectTypeID.ActivityID) objectType = ObjectTypeID.TaskID;
            if (objectType == ObjectTypeID.BranchID) objectType = ObjectTypeID.AccountID;

            ISessionPermissions permissionSet = _sessionSecManager.Permissions;
            foreach (Guid permissionId in permissions)
            {
                if (!permissionSet.CheckPermission(objectType, permissionId)) return false;
            }
            return true;
        }

        #endregion

        /// <summary>
        /// Builds the user's access info from their profile and caches it at session level. With no
        /// profile, or a profile with an empty id, permissions are empty.
        /// </summary>
        private UserAccessInfo CreateUserSession(CUser user)
        {
            UserAccessInfo userAccessInfo = new UserAccessInfo();

            userAccessInfo.UserInfo = user;

            CNamedObject currentProfile = String.IsNullOrEmpty(user.Profile) ? null : this.FindProfile(user.Profile);

            if (currentProfile != null && currentProfile.Id != Guid.Empty)
            {
                // Permissions come from the profile's id. The flag passed here is not interpreted.
                userAccessInfo.Permissions = ObjectPermissions.ReadProfilePermissions(currentProfile.Id, true);
                AccessProfileXmlData pd = currentProfile.XmlData.DeserializeDataFromXml<AccessProfileXmlData>();
                // Overwrites the Profile value on the passed-in user object with the profile's
                // data-access setting from its XML data.
                userAccessInfo.UserInfo.Profile = pd.DataAccess;
            }
            else
            {
                userAccessInfo.Permissions = ObjectPermissions.CreateEmpty();
            }

            _sessionCache.SetCache(userAccessInfo, GetType(), CACHEKEY_UserAccessInfo, CacheLevel.Session);

            return userAccessInfo;
        }
    }
}
