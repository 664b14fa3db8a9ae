using System;
using WellaBex.CommonData;
using WellaBex.CommonData.CacheControl;
using WellaBex.CommonData.DataManagement;

namespace WellaBex.BusinessLayer
{
	/// <summary>
	/// Serializable so the value can be stored in caches or sessions.
	/// </summary>
	[Serializable]
	public struct AccountOwnershipInfo
	{
		/// <summary>
		/// Owner ID - one of: User ID (OWNER_USER), Application ID (OWNER_APP)
		/// </summary>
		public Guid OwnerId { get; set; }

		/// <summary>
		/// Sets the shared flag (if true, then some sort of system administrator must
		/// have access to update or delete the data)
		/// </summary>
		public bool IsShared { get; set; }
	}
}
