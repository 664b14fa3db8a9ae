/*
 * Session-level security contracts. ISessionPermissions answers single checks for an action, or
 * for an object type with a permission argument. ISessionSecurityManager adds login, admin and
 * ownership-profile queries, a session start hook and profile lookup. It also has module-access
 * overloads that take permission Guids, an access level or an ownership mode.
 */
using System;
using WellaBex.CommonData;
using WellaBex.CommonData.CacheControl;
using WellaBex.CommonData.DataManagement;
using WellaBex.BusinessLayer;

namespace WellaBex.BusinessLayer
{
    public interface ISessionPermissions
    {
        bool CheckPermission(PermittedAction id);
        bool CheckPermission(ObjectTypeID id, Guid arg);
    }

    public interface ISessionSecurityManager
    {
        bool HasAccessToAction(PermittedAction id);

        CNamedObject FindProfile(string uiProfile);
        bool IsLoggedIn();

        bool IsAdmin();
        bool IsOwnerOfAnything();

        ISessionPermissions Permissions { get; }

        void OnStartUserSession(CUser user);

        bool IsActivityManager();
        /// <summary>
        /// With noAdminAssumption set, administrators are checked like any other user instead of
        /// passing automatically.
        /// </summary>
        bool HasAccessToModule(ObjectTypeID objectType, bool noAdminAssumption, params Guid[] permissions);
        bool HasAccessToModule(ObjectTypeID objectType, AccessPermissionLevels level);
        bool HasAccessToModule(ObjectTypeID objectType, bool noAdminAssumption, AccessPermissionLevels level);


        bool HasAccessToModule(ObjectTypeID objectType, OwnershipMode mode);
    }
}
