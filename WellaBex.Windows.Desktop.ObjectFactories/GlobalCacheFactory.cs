/*
 * Exposes desktop connection state through IGlobalCache. The current user id and local connection
 * string come from ConnectionManager, and the cache-invalidation lock comes from GlobalCache. No
 * application id is ever reported.
 */
using System;
using WellaBex.BusinessLayer;
using WellaBex.CommonData;
using WellaBex.CommonData.CacheControl;

namespace WellaBex.Windows.Desktop.ObjectFactories
{
    [DefaultService(typeof(IGlobalCache))]
    public class GlobalCacheFactory : IGlobalCache
    {
        public IDisposable InvalidateCacheLock()
        {
            return GlobalCache.InvalidateCacheLock();
        }

        public Guid CurrentUserId
        {
            get { return ConnectionManager.UserId; }
        }

        public string ConnectionString
        {
            get { return ConnectionManager.GetLocalConnectionStringStatic(true); }
        }

        public Guid? CurrentApplicationId
        {
            get { return null; }
        }
    }
}
