using System;

namespace WellaBex.Integration.ApiSyncClient
{
    internal static class DateTimeExtensions
    {
        /// <summary>
        /// False for an unset date: the default DateTime and dates up to the OLE Automation base
        /// date (30 Dec 1899), as the data layer counts them.
        /// </summary>
        public static bool IsValidDate(this DateTime value)
        {
            return value != default(DateTime) && value > DateTime.FromOADate(0);
        }
    }
}
