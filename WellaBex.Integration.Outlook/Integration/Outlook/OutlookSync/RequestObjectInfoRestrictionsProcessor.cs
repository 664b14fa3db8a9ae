using System;
using static WellaBex.GCF;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;


namespace WellaBex.Integration.Outlook.OutlookSync {
    // ReSharper disable once InconsistentNaming
    /// <summary>
    /// Restrictions for filtering Outlook items during sync.
    /// </summary>
    public struct RequestObjectInfoRestrictionsProcessor {
        private DateTime? _dateMinUtc;
        private DateTime? _dateMaxUtc;
        /// <summary>
        /// Null means no incremental filter, and every item passes MatchTimestamp.
        /// </summary>
        private DateTime? _incrementalAnchor;


        /// <summary>
        /// Includes items with dates greater than or equals to this Outlook's database time.
        /// </summary>
        public DateTime? DateMinUtc {
            get { return _dateMinUtc; }
            set { _dateMinUtc = value; }
        }

        /// <summary>
        /// Includes items with dates smaller than or equals to this Outlook's database time.
        /// </summary>
        public DateTime? DateMaxUtc {
            get { return _dateMaxUtc; }
            set { _dateMaxUtc = value; }
        }

        /// <summary>
        /// Returns changes since this Outlook's database time.
        /// </summary>
        public DateTime? IncrementalAnchor {
            get { return _incrementalAnchor; }
            set { _incrementalAnchor = value; }
        }

        /// <summary>
        /// Creates an instance of <see cref="RequestObjectInfoRestrictionsProcessor"/> based on <see cref="RequestObjectInfoRestrictions"/>.
        /// </summary>
        public RequestObjectInfoRestrictionsProcessor(RequestObjectInfoRestrictions source) {
            // Copies the three values from the contract so later setter changes do not touch the
            // source.
            this._dateMaxUtc = source.DateMaxUtc;
            this._dateMinUtc = source.DateMinUtc;
            this._incrementalAnchor = source.IncrementalAnchor;
        }

        /// <summary>
        /// The matching logic based on <see cref="IncrementalAnchor"/>.
        /// </summary>
        public bool MatchTimestamp(Func<DateTime?> getTimestamp) {
            // The delegate is not called when there is no anchor, so an item's timestamp is only
            // read when it is needed.
            if (IncrementalAnchor == null)  // no anchor, everything matches
                return true;

            // ReSharper disable PossibleInvalidOperationException
            DateTime? itemTimestamp = getTimestamp();
            // The anchor is converted to local time before comparing, so item timestamps are
            // treated as local. A null timestamp passes. A timestamp equal to the anchor fails:
            // with an anchor of 10:00 local, an item at 10:00 is skipped and one at 10:01 is
            // returned.
            if (itemTimestamp != null && itemTimestamp.Value <= IncrementalAnchor.Value.ToLocalTime()) {
                LogService.LogVerbose("Incremental timestamp failed: value {0}, anchor {1}", itemTimestamp.Value, IncrementalAnchor.Value.ToLocalTime());
                return false;
            }
            // ReSharper restore PossibleInvalidOperationException

            return true;
        }
    }

}
