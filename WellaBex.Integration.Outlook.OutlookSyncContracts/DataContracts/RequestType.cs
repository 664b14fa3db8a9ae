/*
 * Plain enum without data-contract attributes, separating meeting requests from task requests.
 */
namespace WellaBex.Integration.Outlook.OutlookSync.DataContracts
{
	public enum RequestType
	{
		Meeting,
		Task
	}
}
