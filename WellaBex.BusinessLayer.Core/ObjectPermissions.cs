/*
 * Keeps an in-memory list of permission rows, loaded through the object permission factory for one
 * control, one permission id or a set of users, and answers and changes access checks against that
 * list. Each row ties an object id, permission id and argument id to a user with an Allowed,
 * Disallowed or NotConfigured mode. Reads scan the list and return true only when a matching row
 * is Allowed; some overloads fall back to a stored default. Writes flip matching rows and persist
 * each one, or insert a new row and append it so later reads on the same instance see it. Sharing
 * levels become sets of permission ids through ResolvePermissionLevels, and a user holds a level
 * when allowed rows cover that whole set or an allowed row carries an empty argument id.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;
using GCF = WellaBex.GCF;
using DM = WellaBex.CommonData.DataManagement;

namespace WellaBex.BusinessLayer
{
    /// <summary>
    /// Serializable, and built only through its static methods because every constructor is
    /// private.
    /// </summary>
    [Serializable]
    public class ObjectPermissions
    {
        /// <summary>
        /// Permission id that ReadAccessSettings loads and checks under.
        /// </summary>
        public static readonly Guid PERMISSION_ACCESS_MODULE_LEGACY = new Guid("b2dc9e6c-8d5b-4b11-b2d4-81c7fbbc9654");

        /// <summary>
        /// Ids of the five default access profiles; GetDefaultProfileIds pairs each with its name,
        /// and GetAccessProfiles fills in any that storage lacks.
        /// </summary>
        public static readonly Guid PROFILEID_ALL = new Guid("CCCB63C2-BCCC-4BCF-AB35-057266D01238");
        internal static readonly Guid PROFILEID_MANAGER = new Guid("DF1A988B-3312-428C-8FEB-23E9BDAD747F");
        internal static readonly Guid PROFILEID_TEAM = new Guid("7B392907-D9A7-4870-B10E-3C86962F3472");
        internal static readonly Guid PROFILEID_INDIVIDUAL = new Guid("A2AD483E-8FD0-4822-AC0E-CD85D8C00438");
        internal static readonly Guid PROFILEID_TERMINATED = new Guid("0A5ED804-CD8F-4B11-AC81-635D0606EC68");

        /// <summary>
        /// Permission ids that are stored as argument ids on rows; ResolvePermissionLevels draws
        /// VISIBLE, EDIT_OWN, DELETE_OWN and CREATE from this group.
        /// </summary>
        public static readonly Guid PERMISSION_MODULE_VISIBLE = new Guid("532E2380-4FEE-4308-8734-E11560E8502B");
        public static readonly Guid PERMISSION_MODULE_DATA_CREATE = new Guid("D5C5702E-30AD-438F-8274-BB23166A5A58");
        public static readonly Guid PERMISSION_MODULE_DATA_EDIT_OWN = new Guid("173EEC40-1EA0-4D0E-A901-EB80A4D7AC9A");
        public static readonly Guid PERMISSION_MODULE_DATA_EDIT_SHARED = new Guid("A44DE085-D70E-433F-9128-AE6274610689");
        public static readonly Guid PERMISSION_MODULE_DATA_DELETE_OWN = new Guid("D5488F89-B702-4074-80A5-77887B45ED75");
        public static readonly Guid PERMISSION_MODULE_DATA_DELETE_SHARED = new Guid("D25C288C-1F33-443F-8CBB-30C865544C7E");

        /// <summary>
        /// Returns a new array on each call, in the fixed order All, Manager, Team, Individual,
        /// Terminated.
        /// </summary>
        public static NameWithId[] GetDefaultProfileIds()
        {
            return new NameWithId[]
            {                             
                new NameWithId("All", PROFILEID_ALL),
                new NameWithId("Manager", PROFILEID_MANAGER),
                new NameWithId("Team", PROFILEID_TEAM),
                new NameWithId("Individual", PROFILEID_INDIVIDUAL),
                new NameWithId("Terminated", PROFILEID_TERMINATED)
            };
        }

        public bool? HasAccess(Guid token)
        {
            return HasAccess(new Guid[] { token });
        }

        /// <summary>
        /// Returns true when any row whose user id is among the tokens is Allowed, whatever its
        /// object, permission or argument. Otherwise it returns null and never false, so Disallowed
        /// rows count the same as no row.
        /// </summary>
        public bool? HasAccess(IEnumerable<Guid> tokens)
        {
            Guid[] ints = tokens.ToArray();
            bool? ret = null;
            foreach (CObjectPermission perm in permissions)
            {
                if (ints.Contains(perm.UserId))
                {
                    if (perm.Enabled == ObjectPermissionMode.Allowed)
                        ret = true;
                }
            }
            return ret;
        }

        /// <summary>
        /// Users who are visible now but absent from ids have their rows under this instance's
        /// permission disallowed. Users in ids who do not yet pass accessLevel have their
        /// empty-argument row disallowed and then get one allowed row per resolved permission id,
        /// so access is granted id by id rather than as full access. A null array changes nothing,
        /// while an empty array removes every visible user.
        /// </summary>
        public void SetUserIdsHaveAccess(AccessPermissionLevels accessLevel, Guid[] ids)
        {
            if (ids == null) return; //do not make changes

            // The removal diff is taken against users who currently pass the Visible level,
            // whatever level is being set; the add diff against users who pass the level being set.
            var oldIds = UserIdsHaveAccess(AccessPermissionLevels.Visible);

            var toRemove = oldIds.Except(ids);
            // UserIdsHaveAccess runs here, before any removal, so the add diff reflects the rows
            // as they were when the call began.
            var toAdd = ids.Except(UserIdsHaveAccess(accessLevel));

            // With a null argument every row of the user under this instance's object and
            // permission is disallowed; nothing is inserted when none exist.
            foreach (var id in toRemove)
            {
                //make them explicetly disallow access
                UpdateAccess(null, id, false, true);
            }

            var profileIds = ResolvePermissionLevels(accessLevel);

            foreach (var id in toAdd)
            {
                // Disallows an empty-argument row if the user has one; because value is false, no
                // row is inserted when none exists.
                UpdateAccess(Guid.Empty, id, false, true);

                foreach (var perm in profileIds)
                {
                    // Allows the row whose argument is this permission id, or inserts one under
                    // _userControlID and _objectTypeID, which throws ArgumentNullException when
                    // the instance has no permission id. For example, a level resolving to VISIBLE
                    // and EDIT_OWN yields two allowed rows.
                    UpdateAccess(perm, id, true, true);
                }
            }
        }

        /// <summary>
        /// Each read of this property runs four full scans of the rows.
        /// </summary>
        public SharedPermissionIds SharedPermissions
        {
            get
            {
                return new SharedPermissionIds()
                {
                    Create = new Ids(UserIdsHaveAccess(AccessPermissionLevels.Create)),
                    Delete = new Ids(UserIdsHaveAccess(AccessPermissionLevels.Delete)),
                    Edit = new Ids(UserIdsHaveAccess(AccessPermissionLevels.Edit)),
                    Visible = new Ids(UserIdsHaveAccess(AccessPermissionLevels.Visible))
                };
            }
            // Levels are applied in the order Create, Delete, Edit, Visible, and every call
            // measures its removal step against Visible. The final Visible call therefore
            // disallows all rows of any user who is still visible but missing from Visible.Values,
            // whatever the earlier calls granted. A null Values array skips only that level.
            set
            {
                SetUserIdsHaveAccess(AccessPermissionLevels.Create, value.Create.Values);
                SetUserIdsHaveAccess(AccessPermissionLevels.Delete, value.Delete.Values);
                SetUserIdsHaveAccess(AccessPermissionLevels.Edit, value.Edit.Values);
                SetUserIdsHaveAccess(AccessPermissionLevels.Visible, value.Visible.Values);
            }
        }

        /// <summary>
        /// Builds, per user, the list of resolved permission ids not yet covered by an allowed row,
        /// and returns the users whose list ends empty. Example: for a level resolving to VISIBLE
        /// and EDIT_OWN, a user with allowed rows for both ends with an empty list and is returned,
        /// while a user with only VISIBLE keeps EDIT_OWN and is left out. Disallowed rows neither
        /// add nor remove ids.
        /// </summary>
        public Guid[] UserIdsHaveAccess(AccessPermissionLevels accessLevel)
        {
            Dictionary<Guid, List<Guid>> dict = new Dictionary<Guid, List<Guid>>();

            Guid[] profiles = ResolvePermissionLevels(accessLevel);

            foreach (var p in permissions)
            {
                // Rows for ids outside the resolved set are ignored; rows with an empty argument
                // always pass this filter.
                if (p.Arguments.ArgumentId != Guid.Empty)
                    if (!profiles.Contains(p.Arguments.ArgumentId))
                        continue;

                if (p.Enabled == ObjectPermissionMode.Allowed)
                {                    
                    List<Guid> g = null;          
                    if (dict.ContainsKey(p.UserId))
                    {
                        g = dict[p.UserId];
                    }
                    else
                    {
                        // Each user's list starts as a copy of every required id, so profiles
                        // itself is never modified.
                        g = new List<Guid>(profiles);                        
                        dict.Add(p.UserId, g);
                    }
                    // An allowed empty-argument row stands for full access and clears every
                    // requirement at once.
                    if (p.ArgumentId.GetValueOrDefault() == Guid.Empty)
                        g.Clear();
                    else
                        g.Remove(p.Arguments.ArgumentId);
                }
            }

            //only those users with an empty profile (correspoding to full permissions have access)
            return dict.Where(x => x.Value.Count == 0).Select(x => x.Key).ToArray();
        }

        /// <summary>
        /// When set, GetAccessProfiles creates and inserts missing default profiles through the
        /// factory; otherwise they exist only in the returned list.
        /// </summary>
        public static bool EnableAutoFixProfiles { get; set; }

        /// <summary>
        /// Returns the stored access profile objects plus, for each default profile id absent from
        /// them, an object named after that profile with matching XML data. The added defaults are
        /// enabled only when storage held no profiles at all.
        /// </summary>
        public static IEnumerable<CNamedObject> GetAccessProfiles()
        {
            var typeid = ObjectTypeID.AccessProfileID;

            INamedObjectFactory FACTORY; GCF.GetService(out FACTORY);

            var list = FACTORY.ReadByType(typeid, false).ToList(); //always grab from the database real-time (to account for multi-tenancy)

            var isAIT = list.Count == 0;

            var entities = GetDefaultProfileIds();

            WellaBex.CommonData.CacheControl.IGlobalCache gc; GCF.GetService(out gc);
            // The whole loop, including any inserts, runs while the global cache invalidation lock
            // is held.
            using (gc.InvalidateCacheLock())
            {
                foreach (var entity in entities)
                {
                    if (!list.Any(p => p.Id == entity.Id))
                    {
                        // A stub is requested only when auto-fix is on; when the stub or its
                        // common object is missing, a plain in-memory object takes its place.
                        var fStub = EnableAutoFixProfiles ? FACTORY.CreateStub(entity.Id) : null;

                        var ao = fStub == null ? null : fStub.CommonObject;

                        if (ao == null)
                        {
                            ao = new CNamedObject()
                            {
                                Id = entity.Id
                            };
                        }

                        ao.Name = entity.Name;
                        ao.ObjectTypeId = typeid;
                        ao.XmlData = new AccessProfileXmlData { DataAccess = entity.Name }.ToXml();

                        ao.Enabled = isAIT ? true : false;

                        // Only stub-backed objects are inserted, but the object is added to the
                        // returned list in every case.
                        if (fStub != null)
                        {
                            FACTORY.Insert(fStub);
                        }

                        list.Add(ao);
                    }
                }
            }

            return list;
        }

        /// <summary>
        /// The empty instance has no rows, an empty control id, and no permission id or default.
        /// Checks on it return null, and the overloads that fall back to the instance ids throw
        /// when they try to add a row.
        /// </summary>
        public static ObjectPermissions CreateEmpty()
        {
            return new ObjectPermissions();
        }

        private ObjectPermissions() { }

        /// <summary>
        /// Rows this instance reads and writes; AddPermission appends to this list, so new rows are
        /// seen without reloading.
        /// </summary>
        List<CObjectPermission> permissions = new List<CObjectPermission>(); //default is empty

        /// <summary>
        /// Uses false as the default for checks that find no allowed row.
        /// </summary>
        private ObjectPermissions(Guid userControlID, Guid objectTypeID)
            : this(userControlID, objectTypeID, false)
        {
        }

        /// <summary>
        /// Guid.Empty when the instance was loaded with no permission id.
        /// </summary>
        public Guid PermissionId { get { return _objectTypeID.GetValueOrDefault(); } }

        /// <summary>
        /// Serves as the object id for rows matched and added by the overloads that take no object
        /// id.
        /// </summary>
        Guid _userControlID;

        public Guid UserControlId { get { return _userControlID; } }
       
        private Nullable<Guid> _objectTypeID;

        /// <summary>
        /// Returned by CheckAccess when no matching row is Allowed; when null, that result stays
        /// null.
        /// </summary>
        private Nullable<bool> _allowByDefault;

        /// <summary>
        /// Loads every row the factory returns for this control and permission id, passing null in
        /// place of a user list.
        /// </summary>
        private ObjectPermissions(Guid userControlID, Nullable<Guid> objectTypeID, Nullable<bool> allowByDefault)
        {
            _userControlID = userControlID;
            _objectTypeID = objectTypeID;
            _allowByDefault = allowByDefault;

            IObjectPermissionFactory FACTORY; GCF.GetService(out FACTORY);


            permissions.AddRange(FACTORY.ReadPermissions(userControlID, objectTypeID, null));
        }

        /// <summary>
        /// Because filterByUser is false, this acts on the rows of every user for the given
        /// argument and stamps each row it changes with the current user's id.
        /// </summary>
        public void UpdateAccess(Guid arg, bool value)
        {
            WellaBex.CommonData.CacheControl.IGlobalCache gc; GCF.GetService(out gc);
            UpdateAccess(arg, gc.CurrentUserId, value, false);
        }

        /// <summary>
        /// Matches rows by user and, when given, by argument, ignoring object and permission ids,
        /// and saves each row whose mode changes. When no row matches, a row is added under the
        /// instance's control and permission ids unless value is NotConfigured.
        /// </summary>
        public void UpdateAccess(Nullable<Guid> arg, Guid userid, ObjectPermissionMode value)
        {
            bool found = false;

            var values = permissions.Where(x => x.UserId == userid);

            // A null argument matches every row of the user; a row with a null argument id matches
            // Guid.Empty.
            if (arg != null)
                values = values.Where(x => x.ArgumentId.GetValueOrDefault() == arg.Value);

            foreach (CObjectPermission cPerm in values)
            {
                if (!found)
                    found = true;
                if (cPerm.Enabled != value)
                {
                    cPerm.Enabled = value;
                    cPerm.UserId = userid;

                    IObjectPermissionFactory FACTORY; GCF.GetService(out FACTORY);
                    FACTORY.Save(FACTORY.Wrap(cPerm));
                }
            }

            if (!found)
            {
                if (value != ObjectPermissionMode.NotConfigured)
                    AddPermission(arg, userid, value);

            }
        }

        /// <summary>
        /// Uses the instance's permission id; when that is null, the permission filter is skipped.
        /// </summary>
        public void UpdateAccess(Nullable<Guid> arg, Guid userid, bool value, bool filterByUser)
        {
            UpdateAccessInner(_objectTypeID, arg, userid, value, filterByUser);
        }

        public void UpdateAccess(Guid objectId, Guid permissionId, Guid arg, Guid userId, bool value)
        {
            UpdateAccessInner(objectId, permissionId, arg, userId, value, true);            
        }
        /// <summary>
        /// Matches and adds rows under this instance's control id.
        /// </summary>
        public void UpdateAccess(Guid permissionId, Guid arg, Guid userId, bool value)
        {            
            UpdateAccessInner(permissionId, arg, userId, value, true);
        }

        private void UpdateAccessInner(Nullable<Guid> permission, Nullable<Guid> arg, Guid userid, bool value, bool filterByUser)
        {
            UpdateAccessInner(_userControlID, permission, arg, userid, value, filterByUser);
        }

        /// <summary>
        /// Finds the rows for objectId, narrowed by user when filterByUser is set and by argument
        /// and permission when those are non-null, and moves each one to the requested mode, saving
        /// it with Update. Rows already in that mode count as found but are left untouched. If
        /// nothing matched and value is true, an Allowed row is added; if value is false, nothing
        /// is stored, since checks treat a missing row like a Disallowed one.
        /// </summary>
        private void UpdateAccessInner(Guid objectId, Nullable<Guid> permission, Nullable<Guid> arg, Guid userid, bool value, bool filterByUser)
        {
            bool found = false;

            var values = permissions.AsEnumerable().Where(x => x.ObjectId == objectId);

            if (filterByUser)
                values = values.Where(x => x.UserId == userid);

            if (arg != null)
                values = values.Where(x => x.ArgumentId.GetValueOrDefault() == arg.Value);

            if (permission != null)
                values = values.Where(x => x.PermissionId == permission.Value);

            // Iterates a snapshot, so the filter chain is evaluated once over the list as it
            // stands.
            foreach (CObjectPermission cPerm in values.ToArray())
            {
                switch (cPerm.Enabled)
                {
                    case ObjectPermissionMode.Disallowed:
                        found = true;
                        if (value)
                        {
                            cPerm.Enabled = ObjectPermissionMode.Allowed;
                            cPerm.UserId = userid;
                            cPerm.Update();
                        }
                        break;
                    case ObjectPermissionMode.Allowed:
                        found = true;
                        if (!value)
                        {
                            cPerm.Enabled = ObjectPermissionMode.Disallowed;
                            cPerm.UserId = userid;
                            cPerm.Update();
                        }
                        break;
                    // NotConfigured is always overwritten with an explicit mode, whichever value
                    // is asked for.
                    case ObjectPermissionMode.NotConfigured:
                        found = true;
                        if (value)
                            cPerm.Enabled = ObjectPermissionMode.Allowed;
                        else
                            cPerm.Enabled = ObjectPermissionMode.Disallowed;
                        cPerm.UserId = userid;
                        cPerm.Update();
                        break;
                    // Any other mode leaves found false, so a new row may still be added.
                    default:
                        break;
                }
            }

            if (!found)
            {
                if (value)
                {
                    // Falls back to the instance's permission id; if both are null, AddPermission
                    // throws.
                    AddPermission(objectId, permission ?? _objectTypeID, arg, userid, ObjectPermissionMode.Allowed);
                }
            }
        }

        private void AddPermission(Nullable<Guid> arg, Guid userid, ObjectPermissionMode enabled)
        {
            AddPermission(_objectTypeID, arg, userid, enabled);
        }

        private void AddPermission(Nullable<Guid> permissionId, Nullable<Guid> arg, Guid userid, ObjectPermissionMode enabled)
        {            
            AddPermission(_userControlID, permissionId, arg, userid, enabled);
        }

        /// <summary>
        /// Rejects a null permission id or an empty object id before touching storage, then inserts
        /// a stub with a fresh id and appends its object to the in-memory list. A null argument is
        /// stored as Guid.Empty, which UserIdsHaveAccess treats as full access when the row is
        /// Allowed.
        /// </summary>
        private void AddPermission(Guid objectId, Nullable<Guid> permissionId, Nullable<Guid> arg, Guid userid, ObjectPermissionMode enabled)
        {
            if (permissionId == null)
                throw new ArgumentNullException("permissionId");

            if (objectId == Guid.Empty)
                throw new ArgumentNullException("objectId");

            IObjectPermissionFactory FACTORY; GCF.GetService(out FACTORY);
            var factoryObject = FACTORY.CreateStub(Guid.NewGuid());
            var cPerm = factoryObject.CommonObject;

            cPerm.ObjectId = objectId;
            cPerm.PermissionId = permissionId.Value;
            cPerm.ArgumentId = arg.GetValueOrDefault();
            cPerm.Enabled = enabled;            
            cPerm.UserId = userid;

            FACTORY.Insert(factoryObject);
            permissions.Add(cPerm);
        }

        /// <summary>
        /// Gives the result without the stored default, so it is true or null.
        /// </summary>
        public Nullable<bool> CheckAccessNoDefault(Guid arg)
        {
            return CheckAccessInternalNoDefault(_objectTypeID, arg);
        }

        public Nullable<bool> CheckAccess(Guid arg)
        {
            return CheckAccessInternal(_objectTypeID, arg);
        }        

        /// <summary>
        /// Disallowed rows count here, so a control whose only rows are Disallowed still has
        /// permissions.
        /// </summary>
        public bool HasAnyPermissions { get { return permissions.Any(x => x.Enabled != ObjectPermissionMode.NotConfigured); } }

        public Nullable<bool> CheckAccess(Guid permissionID, Guid arg)
        {
            return CheckAccessInternal(permissionID, arg);
        }

        /// <summary>
        /// Example: with no allowed row and _allowByDefault true, the result is true even when a
        /// Disallowed row matches, because the lookup it calls never returns false.
        /// </summary>
        private Nullable<bool> CheckAccessInternal(Nullable<Guid> permissionID, Guid arg)
        {            
            Nullable<bool> ret = CheckAccessInternalNoDefault(permissionID, arg);
            if (ret != null)
                return ret;
            else
                return _allowByDefault;
        }

        
        /// <summary>
        /// Unlike the other CheckAccess overloads, this one limits the match to a single object id
        /// and does not fall back to the default.
        /// </summary>
        public Nullable<bool> CheckAccess(Guid objectId, Guid permissionId, Guid arg)
        {
            return CheckAccessInternalNoDefault(objectId, permissionId, arg);
        }

        private Nullable<bool> CheckAccessInternalNoDefault(Nullable<Guid> permissionID, Guid arg)
        {
            return CheckAccessInternalNoDefault(null, permissionID, arg);
        }

        /// <summary>
        /// Returns true if any row matching the argument, plus the object and permission ids when
        /// they are given, is Allowed, and null otherwise. It never returns false, and a row with a
        /// null argument id matches Guid.Empty.
        /// </summary>
        private Nullable<bool> CheckAccessInternalNoDefault(Nullable<Guid> objectId, Nullable<Guid> permissionID, Guid arg)
        {
            Nullable<bool> ret = null;

            if (permissions != null)
            {
                foreach (CObjectPermission cPerm in permissions.Where(x =>
                    (objectId == null || objectId.Value == x.ObjectId) &&
                    x.ArgumentId.GetValueOrDefault() == arg &&
                    (permissionID == null || x.PermissionId == permissionID.Value)))
                {
                    if (cPerm.Enabled == ObjectPermissionMode.Allowed)
                        ret = true;
                }
            }

            return ret;
        }

        /// <summary>
        /// Treats the user id as the control id and reads rows under the legacy module permission.
        /// </summary>
        public static ObjectPermissions ReadAccessSettings(Guid userID, bool enabledByDefault = false)
        {
            return new ObjectPermissions(userID, PERMISSION_ACCESS_MODULE_LEGACY, enabledByDefault);
        }

        public static ObjectPermissions ReadForObject(Guid userControlID, ObjectTypeID objecttype, bool? enabledByDefault)
        {
            return new ObjectPermissions(userControlID, objecttype, enabledByDefault);
        }

        /// <summary>
        /// Reads the rows for the permission id across the given users, with no control filter. The
        /// control id stays Guid.Empty, so the overloads that fall back to it match only rows with
        /// an empty object id and cannot add rows.
        /// </summary>
        public static ObjectPermissions ReadForUsers(Guid permissionId, Guid[] userIds)
        {
            ObjectPermissions perms = new ObjectPermissions();   
            
            perms._objectTypeID = permissionId;
            perms._allowByDefault = false;

            IObjectPermissionFactory FACTORY; GCF.GetService(out FACTORY);

            perms.permissions.AddRange(FACTORY.ReadPermissions(null, permissionId, userIds));
            
            return perms;
        }

        /// <summary>
        /// Loads the rows for every permission id of the control with a default of false, then
        /// swaps in allowByDefault only when no row is configured. A control with any Allowed or
        /// Disallowed row therefore keeps false, and passing null always keeps false.
        /// </summary>
        public static ObjectPermissions ReadProfilePermissions(Guid userControlID, bool? allowByDefault = true)
        {
            ObjectPermissions ret = new ObjectPermissions(userControlID, null, false);
            
            if (allowByDefault != null && !ret.HasAnyPermissions)
                ret._allowByDefault = allowByDefault;

            return ret;
        }

        /// <summary>
        /// Shared maps to Delete and Own maps to Edit; any other mode throws NotSupportedException.
        /// </summary>
        public static AccessPermissionLevels OwnershipModeToAccessPermissionLevel(DM.OwnershipMode mode)
        {
            switch (mode)
            {
                case DM.OwnershipMode.Shared:
                    return AccessPermissionLevels.Delete;
                case DM.OwnershipMode.Own:
                    return AccessPermissionLevels.Edit;                
                default: throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Builds the union of permission ids for all given levels: each level contributes VISIBLE
        /// plus every id whose level bits are fully set in it. An empty argument list returns an
        /// empty array, and the set collapses duplicates.
        /// </summary>
        public static Guid[] ResolvePermissionLevels(params AccessPermissionLevels[] levels)
        {
            HashSet<Guid> ret = new HashSet<Guid>();

            foreach (var a in levels)
            {
                AccessPermissionLevels apl = a;

                ret.Add(PERMISSION_MODULE_VISIBLE);


                // A bit test rather than an equality check, so a combined level adds every id
                // whose bits it contains.
                if ((apl & AccessPermissionLevels.Edit) == AccessPermissionLevels.Edit)
                {
                    ret.Add(PERMISSION_MODULE_DATA_EDIT_OWN);
                }
                if ((apl & AccessPermissionLevels.Delete) == AccessPermissionLevels.Delete)
                {
                    ret.Add(PERMISSION_MODULE_DATA_DELETE_OWN);
                }
                if ((apl & AccessPermissionLevels.Create) == AccessPermissionLevels.Create)
                {
                    ret.Add(PERMISSION_MODULE_DATA_CREATE);
                }
            }

            return ret.ToArray();
        }
    }
}
