namespace WellaBex.CommonData
{
    /// <summary>
    /// Shared permission check modes
    /// </summary>
    public enum RequireExplicitSharedPermissionMode
    {
        /// <summary>
        /// No extra shared permission check
        /// </summary>
        Disabled = 0,
        Never = Disabled,
        Unknown = Disabled,
        None = Disabled,
        /// <summary>
        /// Sharing is the account form's plain check box (no extra shared permission check).
        /// </summary>
        UseShareCheckBox = Disabled,
        /// <summary>
        /// Creator can Full, others have Read-only
        /// </summary>
        Always = 1,
        /// <summary>
        /// Creator and Manager Full, others Read-only
        /// </summary>
        StrictWithManagerOwnership = 2
    }
}
