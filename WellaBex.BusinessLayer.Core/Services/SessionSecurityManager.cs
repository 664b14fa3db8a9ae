/*
 * Answers the current user's access questions from a per-session UserAccessInfo, which pairs the
 * user record with the permissions of the user's access profile. GetCurrentSession returns that
 * record from the session cache, or loads the user by the global current user id and builds it
 * through CreateUserSession. OnStartUserSession builds it up front. FindProfile resolves profile
 * names or ids from a dictionary cached at global level. Administrators pass HasAccessToAction
 * and, unless noAdminAssumption is set, HasAccessToModule without their permissions being
 * consulted.
 */
using System;
using System.Collections.Generic;

using WellaBex.CommonData;
using WellaBex.CommonData.CacheControl;
using WellaBex.CommonData.DataManagement;
using WellaBex.CommonData.DataFactory;

namespace WellaBex.BusinessLayer.Services
{
    /// <summary>
    /// A struct, so each read from the cache unboxes a copy; UserInfo, though, is a shared CUser
    /// reference.
    /// </summary>
    internal struct UserAccessInfo : ISessionPermissions
    {
        private string _profile;

        public CUser UserInfo { get; set; }
        public string Profile
        {
            // No code here sets _profile, so this falls back to UserInfo.Profile, which
            // CreateUserSession replaces with the profile's DataAccess value.
            get { return _profile ?? UserInfo.Profile; }
            set { _profile = value; }
        }
        public ObjectPermissions Permissions { get; set; }

        /// <summary>
        /// Access is granted only when CheckAccess returns exactly true; any other result counts as
        /// denied.
        /// </summary>
        public bool CheckPermission(PermittedAction id)
        {
            var perm = Permissions;
            if (perm.CheckAccess((Guid)id) == true)
                return true;

            return false;
        }
        /// <summary>
        /// The object type is converted to its Guid and checked together with the permission
        /// argument Guid.
        /// </summary>
        public bool CheckPermission(ObjectTypeID id, Guid arg)
        {
            var perm = Permissions;
            if (perm.CheckAccess((Guid)id, arg) == true)
                return true;

            return false;
        }
    }

    [DefaultService(typeof(ISessionSecurityManager))]
    public class SessionSecurityManager : ISessionSecurityManager
    {
        /// <summary>
        /// Both cache keys are also scoped by GetType(); the access record is cached per session,
        /// while the profile dictionary is cached at global level.
        /// </summary>
        const string CACHEKEY_UserAccessInfo = "UserAccessInfo";
        const string CACHEKEY_Profiles = @"Profiles";

        readonly IGlobalCache _globalCache;
        readonly ISessionCache _sessionCache;
        private readonly IUserSettingsManager _userSettings;

        /// <summary>
        /// Administrators short-circuit; anyone else is judged by the session's permission set,
        /// which may trigger a user load.
        /// </summary>
        public bool HasAccessToAction(PermittedAction id)
        {
            if (IsAdmin() == true)
                return true;

            return Permissions.CheckPermission(id);
        }

        /// <summary>
        /// True when the session profile reads "All" in any letter case.
        /// </summary>
        public bool IsOwnerOfAnything()
        {
            return string.Equals(GetCurrentSession().Profile, "All", StringComparison.OrdinalIgnoreCase);
        }

        /// <summary>
        /// Returns the current UserAccessInfo itself, a snapshot taken when the property is read.
        /// </summary>
        public ISessionPermissions Permissions
        {
            get { return GetCurrentSession(); }
        }
        /// <summary>
        /// The user's session cache is started first, and CreateUserSession then stores the access
        /// record at Session level.
        /// </summary>
        public void OnStartUserSession(CUser user)
        {
            _sessionCache.NewSession(user.Id);
            CreateUserSession(user);
        }

        public bool IsAdmin()
        {
            return GetCurrentSession().UserInfo.IsAdmin;
        }

        /// <summary>
        /// Admin status, then the activity-manager permission, then the per-user setting; each
        /// later check runs only if the earlier ones fail.
        /// </summary>
        public bool IsActivityManager()
        {
            var session = GetCurrentSession();
            if (session.UserInfo.IsAdmin == true)
                return true;
            if (session.CheckPermission(PermittedAction.PERMISSION_MODULE_ACTION_ARG_ACTIVITYMANAGER) == true)
                return true;

            return _userSettings.IsActivityManager(session.UserInfo.Id);
        }

        public SessionSecurityManager(IGlobalCache globalCache, ISessionCache sessionCache, IUserSettingsManager userSettings)
        {
            _globalCache = globalCache;
            _sessionCache = sessionCache;
            _userSettings = userSettings;
        }
        /// <summary>
        /// Only the global current user id is checked; the session cache is not consulted.
        /// </summary>
        public bool IsLoggedIn()
        {
            return !Guid.Empty.Equals(_globalCache.CurrentUserId);
        }

        /// <summary>
        /// There are three paths. With no current user id, it returns an uncached inactive
        /// placeholder with empty permissions. With a cached record, it returns a copy of that
        /// record. Otherwise it loads the user through the factory service, building and caching
        /// the record. A failed load throws InvalidCastException.
        /// </summary>
        UserAccessInfo GetCurrentSession()
        {
            if (Guid.Empty.Equals(_globalCache.CurrentUserId))
            {
                return new UserAccessInfo()
                {
                    UserInfo = new CUser() { IsInactive = true },
                    Permissions = ObjectPermissions.CreateEmpty()
                };
            }

            // The type test also turns away null, or another type stored under the key, so those
            // cases fall through to a reload.
            object sessData = _sessionCache.GetCache(GetType(), CACHEKEY_UserAccessInfo);
            if (sessData is UserAccessInfo)
                return (UserAccessInfo)sessData;

            IUserFactory factory;
            CUser user;

            GCF.GetService(out factory);
            user = factory.Load(_globalCache.CurrentUserId).Unwrap();

            if (user == null)
                throw new InvalidCastException(@"No current user");

            return CreateUserSession(user);
        }

        /// <summary>
        /// Only a found profile with a non-empty Id gives permissions. Its XML data is
        /// deserialized, and the DataAccess value then overwrites the Profile of the CUser that was
        /// passed in, changing that object for every holder.
        /// </summary>
        private UserAccessInfo CreateUserSession(CUser user)
        {
            var session = new UserAccessInfo { UserInfo = user };
            // FindProfile is skipped for a null or empty profile; for an unknown one it returns
            // null, and both cases get empty permissions.
            var profile = string.IsNullOrEmpty(user.Profile) ? null : FindProfile(user.Profile);

            if (profile != null && Guid.Empty.Equals(profile.Id) == false)
            {
                session.Permissions = ObjectPermissions.ReadProfilePermissions(profile.Id, true);
                var profileData = profile.XmlData.DeserializeDataFromXml<AccessProfileXmlData>();
                session.UserInfo.Profile = profileData.DataAccess;
            }
            else
            {
                session.Permissions = ObjectPermissions.CreateEmpty();
            }

            _sessionCache.SetCache(session, GetType(), CACHEKEY_UserAccessInfo, CacheLevel.Session);

            return session;
        }

        /// <summary>
        /// The ownership mode is mapped to an access level, and the level overload then applies
        /// with the admin assumption on.
        /// </summary>
        public bool HasAccessToModule(ObjectTypeID objectType, OwnershipMode mode)
        {
            return HasAccessToModule(objectType, ObjectPermissions.OwnershipModeToAccessPermissionLevel(mode));
        }
        /// <summary>
        /// The first use builds a case-insensitive dictionary that holds each profile twice: under
        /// its id in "n" format (32 hex digits, no hyphens) and under its name. A later duplicate
        /// key overwrites an earlier one. A string not found there that parses as a Guid is loaded
        /// by id; the result is accepted only if the returned Id matches, and is then added under
        /// that exact string. For example, a hyphenated id misses the "n" key and is resolved by
        /// the load. A null argument makes ContainsKey throw.
        /// </summary>
        public CNamedObject FindProfile(string uiProfile)
        {
            Dictionary<string, CNamedObject> profiles;

            profiles = _sessionCache.GetCache(GetType(), CACHEKEY_Profiles) as Dictionary<string, CNamedObject>;
            if (profiles == null)
            {
                profiles = new Dictionary<string, CNamedObject>(StringComparer.InvariantCultureIgnoreCase);

                foreach (var p in ObjectPermissions.GetAccessProfiles())
                {
                    profiles[p.Id.ToString("n")] = p;
                    profiles[p.Name] = p;
                }

                _sessionCache.SetCache(profiles, GetType(), CACHEKEY_Profiles, CacheLevel.Global);
            }

            if (profiles.ContainsKey(uiProfile) == true)
                return profiles[uiProfile];

            {
                Guid id;
                INamedObjectFactory factory;
                CNamedObject obj;

                if (Guid.TryParse(uiProfile, out id) == true)
                {
                    GCF.GetService(out factory);
                    obj = factory.Load(id).Unwrap();
                    if (obj != null && obj.Id == id)
                    {
                        profiles[uiProfile] = obj;
                        return obj;
                    }
                }

                return null;
            }
        }
        /// <summary>
        /// The level is expanded by ObjectPermissions.ResolvePermissionLevels into permission
        /// argument Guids, and every one of them must pass.
        /// </summary>
        public bool HasAccessToModule(ObjectTypeID objectType, bool noAdminAssumption, AccessPermissionLevels accessLevel)
        {
            return HasAccessToModule(objectType, noAdminAssumption, ObjectPermissions.ResolvePermissionLevels(accessLevel));
        }
        public bool HasAccessToModule(ObjectTypeID objectType, AccessPermissionLevels accessLevel)
        {
            return HasAccessToModule(objectType, false, accessLevel);
        }
        /// <summary>
        /// Checks run in order. Administrators pass unless noAdminAssumption is set. Unknown and
        /// attachment types pass for everyone. Note types, activities, action plans and branches
        /// are then checked against their parent module. Every permission Guid must pass, and an
        /// empty list returns true. Example: OpportunityNotes with arguments p1 and p2 checks
        /// OpportunityID with p1, then with p2, and returns false at the first denial.
        /// </summary>
        public bool HasAccessToModule(ObjectTypeID objectType, bool noAdminAssumption, params Guid[] permissions)
        {
            var session = GetCurrentSession();
            if (session.UserInfo.IsAdmin == true && noAdminAssumption == false)
                return true;

            if (objectType == ObjectTypeID.Unknown)
                return true;

            if (objectType == ObjectTypeID.AttachmentID)
                return true;

            if (objectType == ObjectTypeID.ContactNotes)
                objectType = ObjectTypeID.ContactID;
            if (objectType == ObjectTypeID.AccountNotes)
                objectType = ObjectTypeID.AccountID;
            if (objectType == ObjectTypeID.OpportunityNotes)
                objectType = ObjectTypeID.OpportunityID;

            if (objectType == ObjectTypeID.ActivityID || objectType == ObjectTypeID.ActionPlanID)
                objectType = ObjectTypeID.TaskID;

            if (objectType == ObjectTypeID.BranchID)
                objectType = ObjectTypeID.AccountID;

            foreach (var p in permissions)
            {
                if (session.CheckPermission(objectType, p) == false)
                    return false;
            }

            return true;
        }
    }
}
