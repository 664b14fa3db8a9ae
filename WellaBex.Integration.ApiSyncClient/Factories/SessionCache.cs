/*
 * Registers the in-memory SessionCacheMemory, with no changes, as the default ISessionCache.
 */
using WellaBex.CommonData.CacheControl;

namespace WellaBex.Integration.ApiSyncClient.Factories
{
	[GCF.DefaultService(typeof(ISessionCache), true)]
	public class SessionCache : SessionCacheMemory
	{
	}
}
