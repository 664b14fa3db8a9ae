using System;
using static WellaBex.GCF;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync
{
    /// <summary>
    /// Being a struct, this copies the three values from the source; setting them here never
    /// changes the source object.
    /// </summary>
    public struct RequestObjectInfoRestrictionsProcessor
    {
        private DateTime? _dateMinUtc;
        private DateTime? _dateMaxUtc;
        private DateTime? _incrementalAnchor;

        public DateTime? DateMinUtc { get { return _dateMinUtc; } set { _dateMinUtc = value; } }
        public DateTime? DateMaxUtc { get { return _dateMaxUtc; } set { _dateMaxUtc = value; } }
        public DateTime? IncrementalAnchor { get { return _incrementalAnchor; } set { _incrementalAnchor = value; } }

        public RequestObjectInfoRestrictionsProcessor(RequestObjectInfoRestrictions source)
        {
            // No restrictions (RequestObjectInfo.Restrictions left null) leave every side open.
            _dateMaxUtc = source?.DateMaxUtc;
            _dateMinUtc = source?.DateMinUtc;
            _incrementalAnchor = source?.IncrementalAnchor;
        }

        /// <summary>
        ///     Checks a timestamp to see if it passes the restrictions.
        /// </summary>
        /// <param name="getTimestamp">A method which gets the timestamp, if there is no timestamp, returns null.</param>
        /// <returns>True if the timestamp is valid.</returns>
        public bool MatchTimestamp(Func<DateTime?> getTimestamp)
        {
            // With no anchor every item passes, and an item with no timestamp passes too.
            if (IncrementalAnchor != null)
            {
                var timestamp = getTimestamp();
                if (timestamp != null)
                {
                    // The anchor is turned into local time before the comparison, so getTimestamp
                    // is expected to return local time.
                    var localAnchor = IncrementalAnchor.Value.ToLocalTime();

                    // A timestamp equal to the anchor fails; only strictly newer items pass.
                    if (timestamp.Value <= localAnchor)
                    {
                        LogService.LogVerbose("Incremental timestamp failed: value {0}, anchor {1}", timestamp.Value, localAnchor);
                        return false;
                    }
                }
            }

            return true;
        }
    }
}
