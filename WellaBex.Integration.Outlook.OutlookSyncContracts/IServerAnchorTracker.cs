/*
 * Gets and sets a nullable 64-bit server anchor, keyed by id and local object.
 */
using System;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IServerAnchorTracker
	{
		Nullable<Int64> GetLastKnownServerAnchor(Guid id, object localObject);

		void SetLastKnownServerAnchor(Guid id, object localObject, Nullable<Int64> value);
	}
}
