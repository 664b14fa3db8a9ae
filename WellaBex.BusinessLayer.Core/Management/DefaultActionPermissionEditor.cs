using WellaBex.CommonData;
using System;

namespace WellaBex.BusinessLayer.Management
{
    /// <summary>
    /// Provides information about the module permissions without singular permission for module administration:
    /// the module administration right automatically encompasses all other rights
    /// </summary>
    internal class DefaultActionPermissionEditor : IElementPermissionEditor
    {
        private readonly ObjectPermissions _permissions;

        /// <summary>
        /// Creates a new instance of the default action permission editor
        /// </summary>
        /// <param name="permissions">Object permissions</param>
        public DefaultActionPermissionEditor(ObjectPermissions permissions)
        {
            this._permissions = permissions;
        }

        /// <summary>
        /// Returns true if permission is granted
        /// </summary>
        /// <param name="permission">Permission</param>
        /// <returns></returns>
        public bool CheckPermission(Guid permission)
        {
            // An unset permission counts as granted, because module administration covers all
            // other rights.
            return _permissions.CheckAccess(permission) ?? true;
        }

        /// <summary>
        /// Sets the permission value to permission
        /// </summary>
        /// <param name="permission">Permission ID</param>
        /// <param name="value">Value</param>
        public void SetPermission(Guid permission, bool value)
        {
            // The value is written as given, with no dependent rights and no shared-mode check.
            _permissions.UpdateAccess(permission, value);
        }
    }
}
