/*
 * Contact sync over OutlookContactInfo, with merge-by-email, merge-by-name and FileAs overwrite
 * switches, plus completion and large-export steps.
 */
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IContactManagerSyncContacts : IContactManagerSyncBase<OutlookContactInfo>
	{
		bool MergeByUniqueContactEmail { get; set; }
		bool MergeByUniqueFullName { get; set; }

		bool OverwriteContactFileAs { get; set; }

		void CompleteImportIntoClarity();

		void ExportLargeDataSetFromClarity();
	}
}
