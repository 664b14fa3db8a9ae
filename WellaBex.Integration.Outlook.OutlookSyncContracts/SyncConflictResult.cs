/*
 * Conflict outcomes; NoChange is zero and so is the default value.
 */
namespace WellaBex.Integration.Outlook.OutlookSync
{
	public enum SyncConflictResult
	{
		NoChange,
		Undecided,
		ServerWins,
		LocalWins
	}
}
