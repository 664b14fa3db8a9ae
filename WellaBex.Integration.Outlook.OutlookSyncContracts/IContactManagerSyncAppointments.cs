/*
 * Appointment sync over OutlookAppointmentInfo items, adding a new-export-list step and a
 * meeting-mirroring switch.
 */
using WellaBex.CommonData;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IContactManagerSyncAppointments : IContactManagerSyncBase<OutlookAppointmentInfo>
	{
		void PrepareNewExportList();

		bool MirrorMeetingsFromOutlook { get; set; }
	}
}
