/*
 * Disposable UI contract that holds the activity, contact, suggested new contact, new-contact flag
 * and account, and whose Confirm returns a boolean result.
 */
using System;
using WellaBex.CommonData;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IConvertOutlookMessageToActivityWorkerUI : IDisposable, IUiObject
	{
		bool Confirm();

		ActivityData Activity { get; set; }

		IActivityContainer Contact { get; set;}

		IActivityContainer SuggestedCreateContact { get; set; }

		bool NewContactRequested { get; set; }

		NameWithId NewAccount { get; set; }
	}
}
