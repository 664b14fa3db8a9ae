namespace WellaBex
{
    /// <summary>
    /// How far an IPermissionRestrictions limits the ids a user may see. Each value has two
    /// names, both in use: Unrestricted/None (no list), Some/Restricted (only the listed ids),
    /// All/Full (an empty list: nothing is visible).
    /// </summary>
    public enum PermissionRestricted
    {
        Unrestricted = 0,
        None = Unrestricted,
        Some = 1,
        Restricted = Some,
        All = 2,
        Full = All,
    }
}
