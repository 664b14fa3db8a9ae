namespace WellaBex.CommonData
{
    /// <summary>
    /// A user's setting for one object permission, stored as a byte (a NULL reads as 0). Each value
    /// has two names, both in use: NotConfigured/NoAssignment, Allowed/Allow, Disallowed/Deny.
    /// </summary>
    public enum ObjectPermissionMode : byte
    {
        NotConfigured = 0,
        NoAssignment = NotConfigured,
        Allowed = 1,
        Allow = Allowed,
        Disallowed = 2,
        Deny = Disallowed,
    }
}
