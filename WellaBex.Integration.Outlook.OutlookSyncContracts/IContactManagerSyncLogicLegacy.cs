using System;
using WellaBex.Integration.Outlook.OutlookSync.ServiceContracts;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	/// <summary>
	/// The sync manager the Outlook sync form runs: one full contacts, tasks and meetings sync
	/// against an Outlook worker, with progress reported while it runs.
	/// </summary>
	public interface IContactManagerSyncLogicLegacy
	{
		event EventHandler<LongOperationEventArgs> ProgressReported;

		/// <summary>
		/// False when the manager cannot run now (for example no connection settings).
		/// </summary>
		bool OkToRun { get; }

		/// <summary>
		/// Throws when the server cannot be reached with the current settings.
		/// </summary>
		void TestConnection();

		/// <summary>
		/// The switches are passed by position, in this order. A null anchor means a full sync.
		/// </summary>
		void SyncContactsEx(IOutlookSyncWorker syncWorker,
			bool importNewContacts, bool importNewTasks, bool importNewCalendarItems,
			bool exportNewContacts, bool exportNewTasks, bool exportNewCalendarItems,
			bool deleteContactsInClarity, bool deleteTasksInClarity, bool deleteApptsInClarity,
			bool deleteContactsInOutlook, bool deleteTasksInOutlook, bool deleteApptsInOutlook,
			bool updateContactsInClarity, bool updateTasksInClarity, bool updateApptsInClarity,
			bool updateContactsInOutlook, bool updateTasksInOutlook, bool updateApptsInOutlook,
			bool mergeByUniqueContactName, bool mergeByUniqueContactEmail, bool overwriteContactFileAs,
			bool mirrorMeetingsFromOutlook, DateTime? syncAnchor);
	}
}
