using Outlook = Microsoft.Office.Interop.Outlook;

namespace GarviZo.Clarity
{
	/// <summary>
	/// Saves Outlook items to WellaBex as activities. Items are added on Outlook's thread, the save
	/// runs in the background, and the result is read back on Outlook's thread.
	/// </summary>
	public interface ISaveToClarityProvider
	{
		/// <summary>
		/// Reads what the save needs from the item; called on Outlook's thread.
		/// </summary>
		void AddInfo(Outlook._MailItem item);

		/// <summary>
		/// The number of items added.
		/// </summary>
		int Count { get; }

		/// <summary>
		/// Called on Outlook's thread before ExecuteBackgroundOperation.
		/// </summary>
		void PrepareBackgroundOperation();

		void ExecuteBackgroundOperation();

		/// <summary>
		/// Called on Outlook's thread after ExecuteBackgroundOperation; Result is then set.
		/// </summary>
		void PostProcessBackgroundOperation();

		/// <summary>
		/// Null when no action was taken (every item was already saved); CountOk 0 and CountError 0 when the user cancelled.
		/// </summary>
		DoSaveResult Result { get; }
	}
}
