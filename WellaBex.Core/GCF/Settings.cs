using System.Collections.Generic;
using WellaBex.Services;

namespace GCF
{
    /// <summary>
    /// Static face of the program's settings (ISettingsService of the service map).
    /// </summary>
    public class Settings
    {
        protected Settings()
        {
        }

        private static ISettingsService Service
        {
            get { return ServiceMap.GetCachedService<ISettingsService>(); }
        }

        public static bool FullTrace
        {
            get { return Service.FullTrace; }
            set { Service.FullTrace = value; }
        }

        public static IEnumerable<object> GetSettingCandidates(string chapter, string key)
        {
            return Service.GetSettingCandidates(chapter, key);
        }

        public static string GetSettingString(string chapter, string key)
        {
            return Service.GetSettingString(chapter, key);
        }

        public static bool? GetSettingBool(string chapter, string key)
        {
            return Service.GetSettingBool(chapter, key);
        }

        public static T? GetSettingEnum<T>(string chapter, string key) where T : struct
        {
            return Service.GetSettingEnum<T>(chapter, key);
        }
    }
}
