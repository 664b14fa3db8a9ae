/*
 * Keeps the current user's profile, fetched from the API, and reloads it when the connection key
 * changes. The key combines base URI, database name and API key. There is no cache lock or
 * connection string, and the application id is fixed.
 */
using System;
using WellaBex.CommonData.CacheControl;

using WellaBex.Integration.Outlook.OutlookSync;
using WellaBex.Integration.ApiSyncClient.ApiObjects;
using System.Globalization;

namespace WellaBex.Integration.ApiSyncClient.Factories
{
    [DefaultService(typeof(IGlobalCache), true)]
    public class GlobalCache : IGlobalCache
    {
        private ApiUserProfile cachedProfile;
        private string cachedConnectKey;
        public IDisposable InvalidateCacheLock()
        {
            // No lock object is provided; callers receive null.
            return null;
        }
        static readonly Guid appId = new Guid("6996FEFC-5B2A-4D86-AAA9-D6875FDA125C");

        /// <summary>
        /// Returns an empty key when no API key is set, which CurrentUserId treats as not
        /// connected.
        /// </summary>
        static string GetCachedKey()
        {
            IServerConnectivityData cInfo;
            GCF.GetService(out cInfo);

            if (!string.IsNullOrEmpty(cInfo.ApiKey))
            {
                return string.Format(CultureInfo.InvariantCulture, "{0}_{1}_{2}", cInfo.BaseUri, cInfo.DatabaseName, cInfo.ApiKey);
            }

            return "";
        }

        public Guid CurrentUserId
        {
            get
            {
                string cKey = null;

                // A cached profile is dropped when the recomputed key differs from the stored one,
                // for example after switching database or API key.
                if (cachedProfile != null)
                {
                    cKey = GetCachedKey();
                    if (cachedConnectKey != cKey)
                    {
                        cachedProfile = null;
                    }
                }

                if (cachedProfile == null)
                {
                    // The key computed above is reused. With an empty key nothing is loaded and
                    // Guid.Empty is returned, but the empty key is still stored.
                    cKey = cKey ?? GetCachedKey();
                    cachedConnectKey = cKey;
                    if (!string.IsNullOrEmpty(cKey))
                    {
                        ApiReader r = new ApiReader("myprofile", "");
                        cachedProfile = r.Load<ApiUserProfile>();
                    }
                }

                return cachedProfile == null ? Guid.Empty : cachedProfile.UserId;
            }
        }

        public string ConnectionString
        {
            get { return null; }
        }

        public Guid? CurrentApplicationId
        {
            get { return appId; }
        }
    }
}
