using System;

using EntLib = WellaBex;

namespace WellaBex.CommonData.CacheControl
{
    /// <summary>
    /// Shared context for the cache: the current user, the connection string and an optional
    /// application filter.
    /// </summary>
    public interface IGlobalCache
    {
        /// <summary>
        /// Dispose the returned object to release the invalidation lock.
        /// </summary>
        IDisposable InvalidateCacheLock();

        Guid CurrentUserId { get; }

        string ConnectionString { get; }

        /// <summary>
        /// if non-null, it will filter based on this application id
        /// </summary>
        Guid? CurrentApplicationId { get; }
    }
}
