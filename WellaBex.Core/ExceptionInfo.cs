using System;

namespace WellaBex
{
    /// <summary>
    /// Outcome of an operation that reports a failure as data instead of throwing: a message for
    /// the user and the technical detail. The default value (Success) holds neither.
    /// </summary>
    [Serializable]
    public struct ExceptionInfo
    {
        public string UserFriendlyError { get; set; }
        public string TechnicalError { get; set; }

        /// <summary>
        /// True when an error was recorded.
        /// </summary>
        public bool HasValue
        {
            get { return !string.IsNullOrEmpty(UserFriendlyError) || !string.IsNullOrEmpty(TechnicalError); }
        }

        public static ExceptionInfo Success
        {
            get { return default(ExceptionInfo); }
        }
    }
}
