/*
 * Creates conversion UIs through CreateUI and reports whether to always ask.
 */
namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IConvertOutlookMessageToActivityWorkerUIProvider : IUiObject
	{
		bool AlwaysAskUser { get;  }

		IConvertOutlookMessageToActivityWorkerUI CreateUI();
	}
}
