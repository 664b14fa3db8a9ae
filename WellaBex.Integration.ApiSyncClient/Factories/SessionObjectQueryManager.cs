/*
 * Answers ownership and reference questions from the objects themselves, without any API query.
 * Owners are read through IHasOwner or ApiAccount, and references come from plain type casts.
 * Shared permissions are always empty. Objects of other types get Guid.Empty, a default ownership
 * info or null.
 */
using System;
using WellaBex.CommonData;
using WellaBex.Integration.ApiSyncClient.ApiObjects;
using GCF;
using WellaBex.BusinessLayer;

namespace WellaBex.Integration.ApiSyncClient.Factories
{
	[DefaultService(typeof(ISessionObjectQueryManager), true)]
	public class SessionObjectQueryManager : ISessionObjectQueryManager
	{
		public SharedPermissionIds GetSharedPermissions(IAccountRefObject accountObject)
		{
			return new BusinessLayer.SharedPermissionIds();
		}

		public BusinessLayer.AccountOwnershipInfo GetOwnerId(IAccountRefObject accountObject)
		{
			var info = new BusinessLayer.AccountOwnershipInfo();
			var acc = accountObject as ApiAccount;
			if (acc != null)
			{
				// A null IsPrivate counts as false, and this flag is what fills IsShared.
				info.IsShared = acc.IsPrivate.GetValueOrDefault(false);
				info.OwnerId = acc.OwnerId;
			}
			return info;
		}

		public Guid GetOwnerId(IContactRefObject contactObject)
		{
			var ownedObject = contactObject as IHasOwner;
			if (ownedObject != null)
			{
				return ownedObject.OwnerId;
			}

			return Guid.Empty;
		}

		public Guid GetOwnerId(object sourceObject)
		{
			var objWithOwner = sourceObject as IHasOwner;
			if (objWithOwner != null)
			{
				return objWithOwner.OwnerId;
			}
			return Guid.Empty;
		}

		/// <summary>
		/// Always null, so no account is ever derived from a contact here.
		/// </summary>
		public IAccountRefObject GetAccountRefObject(IContactRefObject contactObject)
		{
			return null;
		}

		public IAccountRefObject GetAccountRefObject(object sourceObject)
		{
			return sourceObject as IAccountRefObject;
		}

		public IContactRefObject GetContactRefObject(object sourceObject)
		{
			return sourceObject as IContactRefObject;
		}
	}
}
