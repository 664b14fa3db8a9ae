using System;
using System.Globalization;
using System.Net;
using System.Runtime.Serialization;
using System.Text.RegularExpressions;

namespace WellaBex
{
    /// <summary>
    /// An error whose Message is meant for the user as it stands; TechnicalData holds the details
    /// for the log, and ErrorCode the server's code where one came with it.
    /// </summary>
    [Serializable]
    public class NotifyUserException : Exception
    {
        public NotifyUserException()
        {
        }

        public NotifyUserException(string message)
            : base(message)
        {
        }

        public NotifyUserException(string message, Exception innerException)
            : base(message, innerException)
        {
        }

        public NotifyUserException(string message, string technicalData)
            : base(message)
        {
            TechnicalData = technicalData;
        }

        public NotifyUserException(string message, string technicalData, Exception innerException)
            : base(message, innerException)
        {
            TechnicalData = technicalData;
        }

        protected NotifyUserException(SerializationInfo info, StreamingContext context)
            : base(info, context)
        {
            TechnicalData = info.GetString("TechnicalData");
            ErrorCode = info.GetString("ErrorCode");
        }

        public string TechnicalData { get; private set; }

        public string ErrorCode { get; set; }

        public override void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            base.GetObjectData(info, context);
            info.AddValue("TechnicalData", TechnicalData);
            info.AddValue("ErrorCode", ErrorCode);
        }

        /// <summary>
        /// The message is format filled with args; ex stays the inner exception and its message the
        /// technical data.
        /// </summary>
        public static NotifyUserException Create(Exception ex, string format, params object[] args)
        {
            string message = (args == null || args.Length == 0) ? format : string.Format(CultureInfo.CurrentCulture, format, args);
            return new NotifyUserException(message, ex == null ? null : ex.Message, ex);
        }

        /// <summary>
        /// Turns an HTML error page into a user message: the page's title, else its text without
        /// tags. Returns null when the page holds no text.
        /// </summary>
        public static NotifyUserException CreateFromHtml(Exception ex, string html)
        {
            if (string.IsNullOrWhiteSpace(html))
                return null;
            string text = null;
            Match title = Regex.Match(html, @"<title[^>]*>(.*?)</title>", RegexOptions.IgnoreCase | RegexOptions.Singleline);
            if (title.Success)
                text = HtmlToText(title.Groups[1].Value);
            if (string.IsNullOrEmpty(text))
            {
                string body = Regex.Replace(html, @"<(script|style|head)[^>]*>.*?</\1>", " ", RegexOptions.IgnoreCase | RegexOptions.Singleline);
                text = HtmlToText(body);
            }
            if (string.IsNullOrEmpty(text))
                return null;
            return new NotifyUserException(text, html, ex);
        }

        static string HtmlToText(string html)
        {
            string text = Regex.Replace(html, @"<[^>]*>", " ");
            text = WebUtility.HtmlDecode(text);
            return Regex.Replace(text, @"\s+", " ").Trim();
        }
    }
}
