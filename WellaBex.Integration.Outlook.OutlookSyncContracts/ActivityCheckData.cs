/*
 * Holds one settable contact name, which stays null until assigned.
 */
namespace WellaBex.Integration.Outlook.OutlookSync
{
	public class ActivityCheckData
	{
		public ActivityCheckData()
		{
		}

		public string ContactName { get; set; }
	}
}
