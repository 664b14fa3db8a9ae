/*
 * Services a sync handler receives from its parent: an audit trace listener, security and
 * ownership managers, database services, and calls that update contacts and query Outlook items.
 */
using System.Diagnostics;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using WellaBex.BusinessLayer;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IContactManagerSyncLogicServices
	{
		TraceListener AuditListener { get; }

		ObjectResponseInfo UpdateItems(OutlookContactInfo[] contacts);

		ISessionSecurityManager SessionSecurityManager { get; }

		ISessionOwnershipManager SessionOwnershipManager { get; }

		IContactManagerDatabaseServices DatabaseServices { get; }

		/// <summary>
		/// Queries the outlook for items.
		/// </summary>
		OutlookItems QueryOutlookForItems();
	}
}
