using System;

namespace WellaBex.CommonData.CacheControl
{
    /// <summary>
    /// ISessionCache over one ICacheHolder per CacheLevel; the derived class says which holder
    /// serves a level and when a holder is replaced. GetCache looks at the user level first,
    /// then at the session level.
    /// </summary>
    public abstract class SessionCacheBase : ISessionCache
    {
        public abstract ICacheHolder GetCacheForLevel(CacheLevel level);

        public abstract void NewSession(Guid userId);

        public void SetCache(object value, Type typeCache, string keyCache, CacheLevel cacheLevel)
        {
            GetCacheForLevel(cacheLevel).SetValue(typeCache, keyCache, value);
        }

        public object GetCache(Type typeCache, string keyCache)
        {
            return GetCacheForLevel(CacheLevel.User).GetValue(typeCache, keyCache)
                ?? GetCacheForLevel(CacheLevel.Session).GetValue(typeCache, keyCache);
        }

        public void EnsureCachedObject<T>(out T value, Type typeCache, string keyCache, CacheLevel cacheLevel)
            where T : class, new()
        {
            EnsureCachedObject(out value, typeCache, keyCache, cacheLevel, () => new T());
        }

        public void EnsureCachedObject<T>(out T value, Type typeCache, string keyCache, CacheLevel cacheLevel, Func<T> initializer)
            where T : class
        {
            if (initializer == null)
                throw new ArgumentNullException("initializer");
            ICacheHolder holder = GetCacheForLevel(cacheLevel);
            lock (holder)
            {
                value = holder.GetValue(typeCache, keyCache) as T;
                if (value == null)
                {
                    value = initializer();
                    holder.SetValue(typeCache, keyCache, value);
                }
            }
        }
    }
}
