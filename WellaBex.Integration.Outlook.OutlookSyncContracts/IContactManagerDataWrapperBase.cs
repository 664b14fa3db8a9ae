using System;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IContactManagerDataWrapperBase
	{
		/// <summary>
		/// Saves the object as changed remotely and returns its id.
		/// </summary>
		Guid SaveAsRemotelyUpdated(DateTime lastUpdated);

		#region APIs for Remote Objects
		/// <summary>
		/// Gets a value which determines if the object has not been saved against a wrapping frozen version of BL.
		/// </summary>
		bool AllowEdit { get; }

		/// <summary>
		/// Only meaningful for remote objects.
		/// </summary>
		bool IsAssignedToCurrentUser { get; }
		#endregion
		

		DateTime LastModifiedTrackedUtc { get; }

		#region LinkedData
		/// <summary>
		/// Enables sync and records the linked remote item id.
		/// </summary>
		void SetSyncWithOutlookEnabled(string remoteId);

		/// <summary>
		/// Null when no anchor has been recorded.
		/// </summary>
		long? SyncAnchor { get; }

		string GetLinkedRemoteId();
		#endregion
	}
}
