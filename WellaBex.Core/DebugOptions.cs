using System;
using System.Collections.Generic;
using Microsoft.Win32;
using System.Globalization;

namespace WellaBex
{
    public class DebugOptions : IDebugOptions
    {
        private static DebugOptions instance = new DebugOptions();
        private Dictionary<string, object> cachedValues = new Dictionary<string, object>();
        private object cachedValuesLock = new object();

        private DebugOptions()
        { }

        internal static DebugOptions Instance
        {
            get
            {
                return instance;
            }
        }

        /// <summary>
        /// Gets the value of the specified debug option.
        /// </summary>
        /// <param name="optionName">Name of the option.</param>
        /// <returns></returns>
        private object GetDebugOption(string optionName)
        {
            // The lock covers both lookup and registry read, so concurrent callers load each
            // option once.
            lock(this.cachedValuesLock)
            {
                // Missing options are cached too, as null, so registry changes are not seen until
                // the process restarts.
                if(this.cachedValues.ContainsKey(optionName))
                    return this.cachedValues[optionName];

                object val = null;

                // OpenSubKey returns null when the key does not exist, which leaves the option
                // undefined.
                using(var optionsKey = Registry.CurrentUser.OpenSubKey(@"Software\WellaBex\Debug"))
                {
                    if(optionsKey != null)
                    {
                        try
                        {
                            // A failed registry read is ignored and yields null, so a debug option
                            // never throws to callers.
                            val = optionsKey.GetValue(optionName);
                        }
                        catch { }
                    }
                }

                try
                {
                    this.cachedValues[optionName] = val;
                }
                catch { }

                return val;
            }
        }

        /// <summary>
        /// Gets a string debug option.
        /// </summary>
        /// <param name="optionName">Name of the debug option to retrieve.</param>
        /// <returns>The value of <paramref name="optionName"/>; or <see langword="null"/>
        /// if the option is not defined.
        /// </returns>
        public string GetStringDebugOption(string optionName)
        {
            return (this.GetDebugOption(optionName) as string);
        }

        /// <summary>
        /// Gets a integer debug option.
        /// </summary>
        /// <param name="optionName">Name of the debug option to retrieve.</param>
        /// <returns>The value of <paramref name="optionName"/>; or <see langword="null"/>
        /// if the option is not defined or cannot be converted to an integer.
        /// </returns>
        public int? GetIntDebugOption(string optionName)
        {
            var result = this.GetDebugOption(optionName);

            if(result != null)
            {
                try
                {
                    // Accepts registry DWORDs and numeric strings; invariant culture keeps parsing
                    // independent of user locale, and failures give null.
                    return Convert.ToInt32(result, CultureInfo.InvariantCulture);
                }
                catch { }
            }

            return null;
        }

        /// <summary>
        /// Gets a boolean, as a bit debug option.
        /// </summary>
        /// <param name="optionName">Name of the debug option to retrieve.</param>
        /// <returns>The value of <paramref name="optionName"/>; or <see langword="null"/>
        /// if the option is not defined or cannot be converted to an integer.
        /// Use <see cref="IDebugOptions.GetIntDebugOption"/> to retrieve a full integer value.
        /// </returns>
        public bool? GetBitDebugOption(string optionName)
        {
            var val = this.GetIntDebugOption(optionName);

            if(val.HasValue)
                return (val.Value != 0);
            else
                return null;
        }
    }
}
