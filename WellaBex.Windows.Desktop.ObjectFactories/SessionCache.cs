/*
 * Hands out cache holders for the session and user levels, fetching each one lazily from GCF and
 * dropping it when its owner changes. The session holder follows the GlobalCache.Instance
 * reference, and the user holder follows the injected global cache's current user id. NewSession
 * sets both the id and a new user holder at once.
 */
using System;
using GCF;
using WellaBex.CommonData;
using WellaBex.CommonData.CacheControl;
using WellaBex.BusinessLayer;

namespace WellaBex.Windows.Desktop.ObjectFactories
{
    [DefaultService(typeof(ISessionCache), true)]
    public class SessionCache : SessionCacheBase
    {
        public SessionCache(IGlobalCache globalCache)
        {
            _globalCache = globalCache;
        }

        Guid lastSessionUserId;
        GlobalCache sessionCacheParent;
        ICacheHolder sessionCache;
        ICacheHolder userCache;
        private IGlobalCache _globalCache;

        public override CommonData.CacheControl.ICacheHolder GetCacheForLevel(CacheLevel level)
        {
            switch (level)
            {
                case CacheLevel.Session:
                    // This is a reference comparison, so replacing GlobalCache.Instance with
                    // another object discards the session holder and forces a new fetch.
                    if (GlobalCache.Instance != sessionCacheParent)
                    {
                        //  Reset the session cache
                        sessionCacheParent = GlobalCache.Instance;
                        sessionCache = null;
                    }

                    if (sessionCache == null)
                    {
                        GCF.GetService(out sessionCache);
                    }

                    return sessionCache;
                case CacheLevel.User:
                    // Example: user A's holder is returned until CurrentUserId becomes B; the next
                    // call records B and fetches a new holder.
                    if (_globalCache.CurrentUserId != lastSessionUserId)
                    {
                        //  Reset the user cache
                        lastSessionUserId = _globalCache.CurrentUserId;
                        userCache = null;
                    }

                    if (userCache == null)
                    {
                        GCF.GetService(out userCache);
                    }

                    return userCache;
                // Only the Session and User levels are handled; any other level throws.
                default:
                    throw new NotImplementedException();
            }
        }

        /// <summary>
        /// The id is recorded before the holder is fetched, so a later User-level call for the same
        /// id keeps this holder instead of replacing it.
        /// </summary>
        public override void NewSession(Guid userId)
        {
            lastSessionUserId = userId;
            GCF.GetService(out userCache);
        }
    }
}
