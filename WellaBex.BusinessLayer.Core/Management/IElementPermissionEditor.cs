using System;

namespace WellaBex.BusinessLayer.Management
{
    /// <summary>
    /// Permissions are keyed by Guid, so any permission id can be read or changed, not only the
    /// standard ones.
    /// </summary>
    public interface IElementPermissionEditor
    {
        /// <summary>
        /// Checks permission
        /// </summary>
        bool CheckPermission(Guid permission);

        /// <summary>
        /// Sets or clears permission
        /// </summary>
        void SetPermission(Guid permission, bool value);
    }
}
