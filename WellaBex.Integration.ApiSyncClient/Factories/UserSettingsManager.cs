/*
 * Reports that no user is an activity manager: IsActivityManager returns false for any id.
 */
using System;
using WellaBex.BusinessLayer;
using GCF;

namespace WellaBex.Integration.ApiSyncClient.Factories
{
	[DefaultService(typeof(IUserSettingsManager))]
	public class UserSettingsManager : IUserSettingsManager
	{
		public bool IsActivityManager(Guid userId)
		{
			return false;
		}
	}
}
