/*
 * Maps a time reported by the server to an adjusted DateTime value.
 */
using System;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IApiTimeAdjuster
	{
		DateTime AdjustTime(DateTime serverReportedTime);
	}
}
