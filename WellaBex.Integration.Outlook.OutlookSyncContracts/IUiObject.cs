/*
 * Contract for objects that must be initialized on a UI thread with provider parameters.
 */
namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IUiObject
	{
		void InitializeUiThread(UiProviderParameters uiParameters);
	}
}
