using System;

namespace WellaBex
{
    /// <summary>
    /// How an instrumentation logs: runs shorter than MinThreshold are dropped when
    /// IgnoreBelowThreshold is set; MarkStart/MarkStartOperation log the start as well.
    /// </summary>
    public class InstrumentationParameters
    {
        public bool IgnoreBelowThreshold { get; set; }
        public TimeSpan MinThreshold { get; set; }
        public bool MarkStart { get; set; }
        public bool MarkStartOperation { get; set; }
    }
}
