using System;

namespace WellaBex.CommonData.CacheControl
{
    /// <summary>
    /// Session cache kept in memory only: one holder for the session, one for the current user,
    /// replaced by NewSession.
    /// </summary>
    public class SessionCacheMemory : SessionCacheBase
    {
        private readonly ICacheHolder sessionCache = new CacheHolder();
        private ICacheHolder userCache = new CacheHolder();

        public override ICacheHolder GetCacheForLevel(CacheLevel level)
        {
            switch (level)
            {
                case CacheLevel.Session:
                    return sessionCache;
                case CacheLevel.User:
                    return userCache;
                default:
                    throw new NotImplementedException(level.ToString());
            }
        }

        public override void NewSession(Guid userId)
        {
            userCache = new CacheHolder();
        }
    }
}
