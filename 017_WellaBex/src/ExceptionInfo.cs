using System;

namespace WellaBex
{
    /// <summary>
    /// Outcome of an operation that reports a failure as data instead of throwing: a message for
    /// the user and the technical detail. Success has neither.
    /// </summary>
    [Serializable]
    public class ExceptionInfo
    {
        public string UserFriendlyError { get; set; }
        public string TechnicalError { get; set; }

        public static ExceptionInfo Success
        {
            get { return new ExceptionInfo(); }
        }
    }
}
