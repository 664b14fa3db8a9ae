/*
 * Reads and edits the permission entries of one object, identified by parent ID and object type,
 * which are loaded once in the constructor. When no explicit entry exists, a check falls back to a
 * default read value, except own-data deletion, which falls back to false. Shared edit and delete
 * permissions throw when the explicit-shared mode is Disabled; in any other mode, granting a
 * shared permission also grants the matching own permission. The enum-based overloads map through
 * the supplied dictionary to permission IDs and then reuse the Guid overloads.
 */
using WellaBex.CommonData;
using System;
using System.Collections.Generic;

namespace WellaBex.BusinessLayer.Management
{
    /// <summary>
    /// Provides security editor for given security context
    /// </summary>
    internal class DefaultSecurityEditor : IElementSecurityEditor
    {
        //Parent object
        private readonly Guid parentId;

        //Object type
        private readonly ObjectTypeID type;

        /// <summary>
        /// This is the fallback result of CheckPermission when the loaded permissions hold no
        /// explicit value for the requested permission.
        /// </summary>
        private readonly bool defRead;
        private readonly ObjectPermissions _permissions;
        private readonly RequireExplicitSharedPermissionMode requireExplicitSharedPermissions;
        /// <summary>
        /// Maps each supported SecurityEditorPermission to its permission ID; a missing key
        /// surfaces as NotSupportedException in GetPermission.
        /// </summary>
        private readonly Dictionary<SecurityEditorPermission, Guid> _allPermissions;

        /// <summary>
        /// Initializes a new instance of default securty editor for a given context
        /// </summary>
        /// <param name="parentId">Parent ID</param>
        /// <param name="objectType">Object type</param>
        public DefaultSecurityEditor(Guid parentId, ObjectTypeID objectType, bool defRead, RequireExplicitSharedPermissionMode requireExplicitSharedPermissions, Dictionary<SecurityEditorPermission, Guid> allPermissions)
        {
            this.requireExplicitSharedPermissions = requireExplicitSharedPermissions;
            this.defRead = defRead;
            this.parentId = parentId;
            this.type = objectType;
            // Permissions are read once here, and all later checks and updates go through this
            // same instance.
            this._permissions = ObjectPermissions.ReadForObject(parentId, objectType, null);
            this._allPermissions = allPermissions;
        }

        /// <summary>
        /// REturns true if permission is granted
        /// </summary>
        /// <param name="permission">Permission</param>
        /// <returns></returns>
        public bool CheckPermission(Guid permission)
        {
            CheckIfExplicitPermissionsEnabled(permission);
            // Example: with defRead true and no stored entry, a check of edit-own returns true,
            // while a check of delete-own returns false.
            var defValue = defRead;
            if (permission == ObjectPermissions.PERMISSION_MODULE_DATA_DELETE_OWN)
                defValue = false;
            return _permissions.CheckAccess(permission) ?? defValue;
        }
        
        private void CheckIfExplicitPermissionsEnabled(Guid permission)
        {
            //If explicit permissions are not enabled, throw an exception
            if (requireExplicitSharedPermissions == RequireExplicitSharedPermissionMode.Disabled)
            {
                // Only the two shared permissions are blocked; every other permission passes
                // through even in Disabled mode.
                if (permission == ObjectPermissions.PERMISSION_MODULE_DATA_EDIT_SHARED ||
                    permission == ObjectPermissions.PERMISSION_MODULE_DATA_DELETE_SHARED)
                {
                    throw new NotSupportedException("Shared permissions are not supported in current database");
                }
            }
        }

        /// <summary>
        /// Sets the permission value to permission
        /// </summary>
        /// <param name="permission">Permission ID</param>
        /// <param name="value">Value</param>
        public void SetPermission(Guid permission, bool value)
        {
            CheckIfExplicitPermissionsEnabled(permission);
            _permissions.UpdateAccess(permission, value);
            // Granting a shared permission implies the matching own permission, so setting
            // delete-shared to true also sets delete-own to true when it is not already granted.
            // Setting a permission to false does not cascade.
            if (value && requireExplicitSharedPermissions != RequireExplicitSharedPermissionMode.Disabled)
            {
                Guid? requiredPermission;
                if (permission == ObjectPermissions.PERMISSION_MODULE_DATA_EDIT_SHARED)
                    requiredPermission = ObjectPermissions.PERMISSION_MODULE_DATA_EDIT_OWN;
                else if (permission == ObjectPermissions.PERMISSION_MODULE_DATA_DELETE_SHARED)
                    requiredPermission = ObjectPermissions.PERMISSION_MODULE_DATA_DELETE_OWN;
                else requiredPermission = null;
                // The recursive call passes an own permission, which maps to no required
                // permission, so it updates that entry and stops there.
                if (requiredPermission != null && !CheckPermission(requiredPermission.Value))
                    SetPermission(requiredPermission.Value, true);
            }
        }


        private Guid GetPermission(SecurityEditorPermission permission)
        {
            try
            {
                return _allPermissions[permission];
            }
            catch (KeyNotFoundException)
            {
                // Turns a missing dictionary key into NotSupportedException naming the enum value.
                throw new NotSupportedException(String.Format("Unsupported permission: {0}", permission));
            }
        }
        /// <summary>
        /// Returns true if permission is granted
        /// </summary>
        /// <param name="permission">Permission</param>
        /// <returns></returns>
        public bool CheckPermission(SecurityEditorPermission permission)
        {
            return CheckPermission(GetPermission(permission));
        }

        /// <summary>
        /// Sets permission
        /// </summary>
        /// <param name="permission">Permission</param>
        /// <param name="value">Value</param>
        public void SetPermission(SecurityEditorPermission permission, bool value)
        {
            SetPermission(GetPermission(permission), value);
        }
    }
}
