using System;

using EntLib = WellaBex;

namespace WellaBex.CommonData.CacheControl
{
    /// <summary>
    /// A per-user cache. Entries are keyed by type plus a string and scoped by CacheLevel.
    /// </summary>
    public interface ISessionCache
    {
        /// <summary>
        /// Sets the cache.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <param name="typeCache">The type cache.</param>
        /// <param name="keyCache">The key cache.</param>
        /// <param name="cacheLevel">The cache level.</param>
        void SetCache(object value, Type typeCache, string keyCache, CacheLevel cacheLevel);

        /// <summary>
        /// Gets the cache.
        /// </summary>
        /// <param name="typeCache">The type cache.</param>
        /// <param name="keyCache">The key cache.</param>
        /// <returns>Cached Object.</returns>
        object GetCache(Type typeCache, string keyCache);

        /// <summary>
        /// Ensures the cached object.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <param name="typeCache">The type cache.</param>
        /// <param name="keyCache">The key cache.</param>
        /// <param name="cacheLevel">The cache level.</param>
        void EnsureCachedObject<T>(out T value, Type typeCache, string keyCache, CacheLevel cacheLevel)
            where T: class, new();

        /// <summary>
        /// Ensures the cached object.
        /// </summary>
        /// <param name="value">The value.</param>
        /// <param name="typeCache">The type cache.</param>
        /// <param name="keyCache">The key cache.</param>
        /// <param name="cacheLevel">The cache level.</param>
        /// <param name="initializer">The initializer.</param>
        void EnsureCachedObject<T>(out T value, Type typeCache, string keyCache, CacheLevel cacheLevel, Func<T> initializer)
            where T: class;

        /// <summary>
        /// Creates New session
        /// </summary>
        void NewSession(Guid userId);
    }
}
