using System;
using System.Collections.Generic;
using System.Configuration;
using System.Diagnostics;
using System.Globalization;
using Microsoft.Win32;

namespace WellaBex.Services
{
    /// <summary>
    /// Settings by chapter and key, looked up in this order: the program's app.config
    /// appSettings ("chapter.key", or "key" for an empty chapter), then the registry value
    /// "key" under HKCU\Software\WellaBex\chapter, then the same under HKLM.
    /// </summary>
    [DefaultService(typeof(ISettingsService), true)]
    public class DefaultSettingsService : ISettingsService
    {
        internal const string RegistryRoot = @"Software\WellaBex";

        public bool FullTrace { get; set; }

        public IEnumerable<object> GetSettingCandidates(string chapter, string key)
        {
            if (key == null)
                throw new ArgumentNullException("key");
            var result = new List<object>();
            string configKey = string.IsNullOrEmpty(chapter) ? key : chapter + "." + key;
            string configValue = null;
            try
            {
                configValue = ConfigurationManager.AppSettings[configKey];
            }
            catch (ConfigurationErrorsException ex)
            {
                Trace.TraceWarning("Settings: app.config unreadable: {0}", ex.Message);
            }
            if (configValue != null)
                Add(result, configValue, "app.config " + configKey);
            string subKey = string.IsNullOrEmpty(chapter) ? RegistryRoot : RegistryRoot + @"\" + chapter;
            Add(result, ReadRegistry(Registry.CurrentUser, subKey, key), @"HKCU\" + subKey);
            Add(result, ReadRegistry(Registry.LocalMachine, subKey, key), @"HKLM\" + subKey);
            return result;
        }

        private void Add(List<object> list, object value, string source)
        {
            if (value == null)
                return;
            list.Add(value);
            if (FullTrace)
                Trace.WriteLine(string.Format(CultureInfo.InvariantCulture, "Settings: {0} = {1} ({2})", source, value, list.Count == 1 ? "used" : "candidate"));
        }

        private static object ReadRegistry(RegistryKey root, string subKey, string name)
        {
            try
            {
                using (var key = root.OpenSubKey(subKey))
                {
                    return key == null ? null : key.GetValue(name);
                }
            }
            catch (Exception)
            {
                // An unreadable registry counts as not set.
                return null;
            }
        }

        public string GetSettingString(string chapter, string key)
        {
            foreach (var value in GetSettingCandidates(chapter, key))
                return Convert.ToString(value, CultureInfo.InvariantCulture);
            return null;
        }

        /// <summary>
        /// true/false (any case) or a number (non-zero is true); anything else counts as not set.
        /// </summary>
        public bool? GetSettingBool(string chapter, string key)
        {
            string text = GetSettingString(chapter, key);
            if (string.IsNullOrEmpty(text))
                return null;
            bool b;
            if (bool.TryParse(text.Trim(), out b))
                return b;
            long n;
            if (long.TryParse(text.Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, out n))
                return n != 0;
            return null;
        }

        public T? GetSettingEnum<T>(string chapter, string key) where T : struct
        {
            string text = GetSettingString(chapter, key);
            T value;
            if (!string.IsNullOrEmpty(text) && Enum.TryParse(text.Trim(), true, out value))
                return value;
            return null;
        }
    }
}
