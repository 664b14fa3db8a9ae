/*
 * Day counts to sync backward and forward, for calendar items and for tasks.
 */
namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IOutlookRemoteManagerSyncParameters
	{
		int DaysToSyncCalendarBack { get; }
		int DaysToSyncCalendarForth { get; }
		int DaysToSyncTasksBack { get; }
		int DaysToSyncTasksForth { get; }
	}
}
