/*
 * Defines the per-type sync contract. The non-generic base exposes parameters, update and request
 * info, a worker, and the pull and push request steps. Init takes the parent services. The generic
 * form adds import and export for one item type.
 */
using System.Collections.Generic;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using WellaBex.CommonData;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IContactManagerSyncBase
	{
		ContactManagerSyncParameters SyncParameters { get; }

		ObjectInfoUpdate UpdateInfo { get; }

		RequestObjectInfo RequestObjectInfo { get; }

		void Init(IContactManagerSyncLogicServices parent);

		IContactManagerSyncClarityWorker Worker { get; }

		void PrepareExportList();
		
		ObjectTypeID ObjectTypeId { get; }

		/// <summary>
		/// Prepares PULL (for Outlook) request
		/// </summary>
		/// <param name="restrictions">The restrictions.</param>
		void PreparePullRequest(RequestObjectInfoRestrictions restrictions);

		/// <summary>
		/// Prepares PUSH (towards Outlook) request
		/// </summary>
		void PreparePushRequest();
	}

	/// <summary>
	/// T must implement IHasId; Import takes the items together with an anchor tracker, and
	/// GetToExport returns the items as an array.
	/// </summary>
	public interface IContactManagerSyncBase<T> : IContactManagerSyncBase
		where T : IHasId
	{
		void Import(IEnumerable<T> source, IServerAnchorTracker anchorTracker);

		T[] GetToExport();
	}
}
