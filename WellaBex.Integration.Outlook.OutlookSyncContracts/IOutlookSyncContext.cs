/*
 * Returns an SMTP address for a given email address and address type.
 */
namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IOutlookSyncContext
	{
		string GetSmtpAddress(string emailAddress, string emailAddressType);
	}
}
