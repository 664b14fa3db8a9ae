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
        NotRequired = 0,
        /// <summary>
        /// Creator can Full, others have Read-only
        /// </summary>
        RequiredVeryStrict = 1,
        /// <summary>
        /// Creator and Manager Full, others Read-only
        /// </summary>
        StrictWithManagerOwnership = 2
    }
}
