/*
 * Builds SendEmailResponse objects for success and failure, and wraps an existing response to
 * report whether it succeeded, with Ok derived from the wrapped ErrorCode.
 */
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using System;
using System.Runtime.Serialization;

namespace WellaBex.Integration.Outlook
{
	/// <summary>
	/// Wrapper around SendEmailResponse
	/// </summary>
	public class SendEmailResponseProcessor
	{
		private SendEmailResponse _data;

		public SendEmailResponseProcessor(SendEmailResponse data)
		{
			this._data = data;
			// The local flag starts from the wrapped flag; it is only read while ErrorCode is Unset.
			this.ok = data != null && data.Ok;
		}

		private static SendEmailResponse CreateResponse(SendEmailErrorCode code)
		{
			// Ok is true only when the code is OK, and Date is the local time of creation.
			return new SendEmailResponse()
			{
				Date = DateTime.Now,
				ErrorCode = code,
				Ok = code == SendEmailErrorCode.OK,
			};
		}

		public static SendEmailResponse Success
		{
			get
			{
				return CreateResponse(SendEmailErrorCode.OK);
			}
		}

		private static string GetErrorMessage(Exception ex)
		{
			var baseException = ex.GetBaseException() ?? ex;

			return baseException.Message;
		}
		public static SendEmailResponse CreateFailure(Exception ex, string contactEmail)
		{
			return CreateFailure(SendEmailErrorCode.Fail, string.Format("Error sending email to '{0}': {1}", contactEmail, GetErrorMessage(ex)));
		}

		public static SendEmailResponse CreateFailure(Exception ex)
		{
			return CreateFailure(SendEmailErrorCode.Fail, GetErrorMessage(ex));
		}

		public static SendEmailResponse CreateFailure(SendEmailErrorCode code, string message)
		{
			// A failure response must carry a real error code and a non-blank message; OK, Unset
			// or a blank message throws instead.
			if (code == SendEmailErrorCode.OK || code == SendEmailErrorCode.Unset)
			{
				throw new ArgumentException("code");
			}

			if (string.IsNullOrWhiteSpace(message))
			{
				throw new ArgumentNullException("message");
			}

			var response = CreateResponse(code);

			response.Error = message;

			return response;
		}

		[DataMember]
		public bool Ok 
		{
			get 
			{
				// An OK code always reads true and any failure code reads false, whatever was
				// assigned to Ok.
				switch (ErrorCode)
				{
					case SendEmailErrorCode.OK:
						return true;

					case SendEmailErrorCode.Unset:
						return ok;

					default:
						return false;
				}
			}

			set
			{
				// Setting true while the code is Unset promotes the wrapped code to OK; setting
				// false afterwards leaves the code at OK, so Ok still reads true.
				ok = value;

				if (ok && ErrorCode == SendEmailErrorCode.Unset)
				{
					_data.ErrorCode = SendEmailErrorCode.OK;
				}
			}
		}

		public string Error { get { return _data.Error; } }

		public DateTime Date { get { return _data.Date; } }

		public string MessagePath { get { return _data.MessagePath; } }

		public SendEmailErrorCode ErrorCode { get { return _data.ErrorCode; } }
		private bool ok;
	}
}
