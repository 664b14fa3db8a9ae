using System.Collections.Generic;

namespace WellaBex.Services
{
    /// <summary>
    /// The program's settings, by chapter and key.
    /// </summary>
    public interface ISettingsService
    {
        /// <summary>
        /// When set, every lookup is written to the log with where its value came from.
        /// </summary>
        bool FullTrace { get; set; }

        /// <summary>
        /// Every value found for the setting, the one that wins first; empty when none is set.
        /// </summary>
        IEnumerable<object> GetSettingCandidates(string chapter, string key);
        string GetSettingString(string chapter, string key);
        bool? GetSettingBool(string chapter, string key);
        T? GetSettingEnum<T>(string chapter, string key) where T : struct;
    }
}
