using System;
using System.Globalization;

namespace GCF
{
    /// <summary>
    /// Data-layer profiling switches, read from the "Log" settings chapter on first use
    /// (ProfileDAL, ProfileDALThresholdMs) and settable by the program.
    /// </summary>
    public class LogParameters
    {
        protected LogParameters()
        {
        }

        private const string Chapter = "Log";
        private static bool? profileDAL;
        private static TimeSpan? profileDALThreshold;

        /// <summary>
        /// When true, data-layer commands are timed and slow ones logged.
        /// </summary>
        public static bool ProfileDAL
        {
            get
            {
                if (!profileDAL.HasValue)
                    profileDAL = Settings.GetSettingBool(Chapter, "ProfileDAL") ?? false;
                return profileDAL.Value;
            }
            set { profileDAL = value; }
        }

        /// <summary>
        /// Commands taking at least this long are logged while profiling (default 500 ms).
        /// </summary>
        public static TimeSpan ProfileDALThreshold
        {
            get
            {
                if (!profileDALThreshold.HasValue)
                {
                    double ms;
                    string text = Settings.GetSettingString(Chapter, "ProfileDALThresholdMs");
                    profileDALThreshold = TimeSpan.FromMilliseconds(
                        double.TryParse(text, NumberStyles.Float, CultureInfo.InvariantCulture, out ms) ? ms : 500);
                }
                return profileDALThreshold.Value;
            }
            set { profileDALThreshold = value; }
        }
    }
}
