/*
 * Imposes no permission limits: for accounts, contacts and accountable users it returns a new
 * unrestricted PermissionRestrictionsByList, and it never reads userId.
 */
using System;
using WellaBex.BusinessLayer;
using WellaBex.CommonData;
using GCF;

namespace WellaBex.Integration.ApiSyncClient.Factories
{
	[DefaultService(typeof(IPermissionRestrictionsFactory))]
	public class PermissionRestrictionsFactory : IPermissionRestrictionsFactory
	{
		public IPermissionRestrictions GetForAccounts(Guid userId)
		{
			return PermissionRestrictionsByList.CreateUnrestricted();
		}

		public IPermissionRestrictions GetForContacts(Guid userId)
		{
			return PermissionRestrictionsByList.CreateUnrestricted();
		}

		public IPermissionRestrictions GetAccountableUsers(Guid userId)
		{
			return PermissionRestrictionsByList.CreateUnrestricted();
		}
	}
}
