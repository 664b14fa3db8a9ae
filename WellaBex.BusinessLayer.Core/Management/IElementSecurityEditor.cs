namespace WellaBex.BusinessLayer.Management
{
    /// <summary>
    /// Provides ability to edit permissions for object
    /// </summary>
    public interface IElementSecurityEditor : IElementPermissionEditor
    {
        /// <summary>
        /// Checks permission
        /// </summary>
        bool CheckPermission(SecurityEditorPermission permission);

        /// <summary>
        /// Sets or clears permission
        /// </summary>
        void SetPermission(SecurityEditorPermission permission, bool value);
    }

    /// <summary>
    /// Specifies standard permissions
    /// </summary>
    public enum SecurityEditorPermission                              
    {
        /// <summary>
        /// The last two members apply to shared records; they matter only when
        /// SharedPermissionsSupported is true.
        /// </summary>
        Visible,
        Create,
        EditOwn,
        DeleteOwn,
        EditShared,
        DeleteShared
    }
}
