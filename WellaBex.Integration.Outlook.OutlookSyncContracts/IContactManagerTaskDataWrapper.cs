/*
 * Task wrapper adding due and completion dates and a completion flag.
 */
using System;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IContactManagerTaskDataWrapper: IContactManagerTimeSlotDataWrapper
	{
		DateTime DueDate { get; set; }

		DateTime CompletedDate { get; set; }

		bool IsComplete { get; set; }
	}
}
