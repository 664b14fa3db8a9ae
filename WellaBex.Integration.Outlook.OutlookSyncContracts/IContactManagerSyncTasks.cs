/*
 * Task sync over OutlookTaskInfo items that can also prepare a new export list.
 */
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using WellaBex.CommonData;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IContactManagerSyncTasks : IContactManagerSyncBase<OutlookTaskInfo>
	{
		void PrepareNewExportList();
	}
}
