using System;
using System.Globalization;

namespace WellaBex.Integration.Outlook.OutlookSync
{
    /// <summary>
    /// Sync windows read from the settings chapter "OutlookSync" (app.config
    /// OutlookSync.OutlookSyncCalendarBack ..., else HKCU\Software\WellaBex\OutlookSync), read on
    /// every access; a missing or non-numeric value gives the desktop defaults (60 days).
    /// </summary>
    public class SyncParametersBySettings : IOutlookRemoteManagerSyncParameters
    {
        private const string Chapter = "OutlookSync";
        private const int DefaultDays = 60;

        private static int ReadDays(string key)
        {
            int days;
            string text = GCF.Settings.GetSettingString(Chapter, key);
            if (int.TryParse(text, NumberStyles.Integer, CultureInfo.InvariantCulture, out days) && days >= 0)
                return days;
            return DefaultDays;
        }

        public int DaysToSyncCalendarBack
        {
            get { return ReadDays("OutlookSyncCalendarBack"); }
        }

        public int DaysToSyncCalendarForth
        {
            get { return ReadDays("OutlookSyncCalendarForward"); }
        }

        public int DaysToSyncTasksBack
        {
            get { return ReadDays("OutlookSyncTaskBack"); }
        }

        public int DaysToSyncTasksForth
        {
            get { return ReadDays("OutlookSyncTaskForward"); }
        }
    }
}
