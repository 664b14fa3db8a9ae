// Stand-in for CSLA .NET: Csla.SmartDate, written from this code's calls.
using System;

namespace Csla
{
    /// <summary>A date that may be empty; an empty date reads as DateTime.MinValue (EmptyIsMin) or MaxValue.</summary>
    [Serializable]
    public struct SmartDate
    {
        private readonly DateTime _date;
        private readonly bool _hasDate;
        private readonly bool _emptyIsMax;

        public SmartDate(bool emptyIsMin)
        {
            _date = DateTime.MinValue;
            _hasDate = false;
            _emptyIsMax = !emptyIsMin;
        }

        public SmartDate(DateTime value, bool emptyIsMin)
        {
            _emptyIsMax = !emptyIsMin;
            _hasDate = value != (emptyIsMin ? DateTime.MinValue : DateTime.MaxValue);
            _date = value;
        }

        /// <summary>True when an empty date reads as the least date (the default).</summary>
        public bool EmptyIsMin => !_emptyIsMax;

        public bool IsEmpty => !_hasDate;

        /// <summary>The date, or MinValue/MaxValue when empty.</summary>
        public DateTime Date => _hasDate ? _date : (EmptyIsMin ? DateTime.MinValue : DateTime.MaxValue);

        /// <summary>The short date, or "" when empty.</summary>
        public override string ToString()
        {
            return _hasDate ? _date.ToString("d") : string.Empty;
        }
    }
}
