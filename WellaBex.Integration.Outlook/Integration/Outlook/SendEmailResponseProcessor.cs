/*
 * Wraps a SendEmailResponse with an Ok flag that is decided by the error code. It also offers
 * factories that build success and failure responses stamped with the local time.
 */
using System;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook
{
    public class SendEmailResponseProcessor
    {
        SendEmailResponse _data;
        bool ok;

        public SendEmailResponseProcessor(SendEmailResponse data)
        {
            _data = data;
            // The flag starts from the wrapped Ok and is false when data is null. It matters only
            // while ErrorCode is Unknown.
            this.ok = data != null && data.Ok;
        }

        static SendEmailResponse CreateResponse(SendEmailErrorCode code)
        {
            return new SendEmailResponse() {
                Date = DateTime.Now,
                ErrorCode = code,
                Ok = (code == SendEmailErrorCode.Success),
            };
        }
        /// <summary>
        /// Each read builds a new response stamped with the current time.
        /// </summary>
        public static SendEmailResponse Success {
            get { return CreateResponse(SendEmailErrorCode.Success); }
        }

        /// <summary>
        /// Reports the message of the innermost exception, as returned by GetBaseException.
        /// </summary>
        private static string GetErrorMessage(Exception ex) { return (ex.GetBaseException() ?? ex).Message; }

        public static SendEmailResponse CreateFailure(Exception ex, string contactEmail)
        {
            return CreateFailure(SendEmailErrorCode.RuntimeError, string.Format("Error sending email to '{0}': {1}", contactEmail, GetErrorMessage(ex)));
        }
        public static SendEmailResponse CreateFailure(Exception ex)
        {
            return CreateFailure(SendEmailErrorCode.RuntimeError, GetErrorMessage(ex));
        }
        public static SendEmailResponse CreateFailure(SendEmailErrorCode code, string message)
        {
            // Failures must carry a real failure code and a non-blank message. Success and Unknown
            // are rejected, so the built response always has Ok false.
            if (code == SendEmailErrorCode.Success ||
                code == SendEmailErrorCode.Unknown) {
                throw new ArgumentException("code");
            }
            if (string.IsNullOrWhiteSpace(message)) {
                throw new ArgumentNullException("message");
            }

            var resp = CreateResponse(code);
            resp.Error = message;
            return resp;
        }

        /// <summary>
        /// Indicates whether this email is considered sent.
        /// </summary>
        [System.Runtime.Serialization.DataMember]
        public bool Ok
        {
            // Success always counts as sent and any specific failure code never does, whatever the
            // flag says. Only Unknown defers to the stored flag.
            get { switch (ErrorCode) {
                case SendEmailErrorCode.Success: return true;
                case SendEmailErrorCode.Unknown: return ok;
                default: return false;
            }}
            // Setting true while ErrorCode is Unknown promotes the wrapped response to Success, so
            // later reads stay true even if the flag is set false afterwards.
            set { ok = value;
                if (ok && ErrorCode == SendEmailErrorCode.Unknown) {
                    _data.ErrorCode = SendEmailErrorCode.Success;
                }
            }
        }
        /// <summary>
        /// If Ok=false, this field may contain a non-empty string in case of an error.
        /// </summary>
        public string Error
        {
            get { return _data.Error; }
        }
        /// <summary>
        /// Time when the email was sent or moved to outbox.
        /// </summary>
        public DateTime Date { get { return _data.Date; } }
        /// <summary>
        /// Email MAPI folder path.
        /// </summary>
        public string MessagePath { get { return _data.MessagePath; } }
        /// <summary>
        /// Gets the error code, indicating whether this email sent or failed.
        /// </summary>
        public SendEmailErrorCode ErrorCode { get { return _data.ErrorCode; } }
    }
}
