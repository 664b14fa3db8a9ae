/*
 * Server connection mode; Undefined is zero and so is the default value.
 */
namespace WellaBex.Integration.Outlook.OutlookSync
{
	public enum ServerConnectionMode
	{
		Undefined,
		Offline,
		Live
	}
}
