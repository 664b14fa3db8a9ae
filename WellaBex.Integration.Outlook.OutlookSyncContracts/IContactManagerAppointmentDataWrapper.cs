/*
 * Appointment wrapper that extends the time-slot wrapper with end date, all-day flag, location and
 * reminder settings.
 */
using System;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IContactManagerAppointmentDataWrapper : IContactManagerTimeSlotDataWrapper
	{
		DateTime EndDate { get; set; }

		bool AllDayEvent { get; set; }

		string Location { get; set; }

		/// <summary>
		/// Receives the recipient array to update the wrapped appointment's contact link from.
		/// </summary>
		void UpdateContactFromRecipients(EmailRecipientInfo[] recipients);

		#region RemainderSupport
		bool RemEnabled { get; set; }

		TimeSpan RemInterval { get; set; }
		#endregion
	}
}
