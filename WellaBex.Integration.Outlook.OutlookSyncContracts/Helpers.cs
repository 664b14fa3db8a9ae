/*
 * Date helpers used by the appointment and task sync code.
 */
using System;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync
{
    internal static class Helpers
    {
        /// <summary>
        /// Exact midnight counts as date-only: the new date takes the old time of day, e.g. a new
        /// 00:00 with an old 14:30 gives 14:30 on the new date; any other time is kept.
        /// </summary>
        public static DateTime AdjustTime(DateTime newTime, DateTime oldTime)
        {
            if (newTime.TimeOfDay.TotalMilliseconds == 0)
            {
                return newTime.Date.Add(oldTime.TimeOfDay);
            }
            else
            {
                return newTime;
            }
        }

        public static NullableDate CreateNullableDate(DateTime? date)
        {
            // Set is true even for a null date, so the null value is still sent as set.
            return new NullableDate() { DateTime = date, Set = true };
        }
    }
}
