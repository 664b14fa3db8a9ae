using System;

namespace WellaBex.CommonData
{
    /// <summary>
    /// The stored value of a custom field: its text, number and date parts.
    /// </summary>
    [Serializable]
    public struct FieldValue
    {
        public static readonly FieldValue Empty = new FieldValue();

        public string Data { get; set; }

        public decimal? Numeric { get; set; }

        public DateTime? Date { get; set; }

        /// <summary>
        /// True when any part is set; an empty text counts as set.
        /// </summary>
        public bool HasValue
        {
            get { return Data != null || Numeric.HasValue || Date.HasValue; }
        }

        /// <summary>
        /// True when the text is not empty or a number or date is set.
        /// </summary>
        public bool HasNonEmptyValue
        {
            get { return !string.IsNullOrEmpty(Data) || Numeric.HasValue || Date.HasValue; }
        }
    }
}
