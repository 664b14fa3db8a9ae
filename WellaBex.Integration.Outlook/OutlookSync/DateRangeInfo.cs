using System;

namespace WellaBex.Integration.Outlook.OutlookSync
{
    /// <summary>The end of a date range; its name orders the End field after the others.</summary>
    public sealed class DateRangeInfo
    {
        public DateTime End { get; set; }
    }
}
