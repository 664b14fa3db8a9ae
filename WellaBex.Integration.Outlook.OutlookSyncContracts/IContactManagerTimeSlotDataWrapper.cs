/*
 * Time-slot wrapper base adding start date, subject and notes to the common wrapper members.
 */
using System;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IContactManagerTimeSlotDataWrapper : IContactManagerDataWrapperBase
	{
        DateTime StartDate { get; set; }

        string Subject { get; set; }

        string Notes { get; set; }
	}
}
