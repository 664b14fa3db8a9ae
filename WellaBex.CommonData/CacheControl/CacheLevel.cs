namespace WellaBex.CommonData.CacheControl
{
    /// <summary>
    /// Sets how long a cached item lives: for the session (until the global cache is replaced) or for the current user.
    /// </summary>
    public enum CacheLevel
    {
        Session,
        Global = Session,
        User
    }
}
