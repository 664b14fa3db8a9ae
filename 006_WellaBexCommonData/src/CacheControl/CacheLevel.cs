namespace WellaBex.CommonData.CacheControl
{
    /// <summary>
    /// Sets how long a cached item lives: for the user's session or for a single request.
    /// </summary>
    public enum CacheLevel
    {
        UserSession,
        UserRequest
    }
}
