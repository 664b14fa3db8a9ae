/*
 * Worker contracts that load objects, save changes, count objects and detect deletions, and that
 * also adjust server times. The generic form enumerates loaded objects, loads one by id, or
 * creates a stub for an id.
 */
using System;
using System.Collections.Generic;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IContactManagerSyncClarityWorker: IApiTimeAdjuster
	{
		void LoadAllClarityObjects();

		void SaveChanges();

		int ClarityObjectsCount { get; }

		DeleteOutlookItem[] DetectObjectsToDeleteInContactManager();

		bool DetectHasBeenDeleted(Guid id);

		string[] GetCustomPropertyNames();
	}

	public interface IContactManagerSyncClarityWorker<T> : IContactManagerSyncClarityWorker
		where T: class
	{
		IEnumerable<T> EnumerateLoadedObjects();

		T LoadFromDatabase(Guid id);

		T CreateStub(Guid id);
	}
}
