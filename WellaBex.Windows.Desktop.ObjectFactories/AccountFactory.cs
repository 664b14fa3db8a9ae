/*
 * Adapts business-layer Account objects to the CAccount wrapper interface of the common-data
 * factory layer. Loading by name, by id and stub creation all go through GetAccount, which pairs
 * the Account with a CAccount converted from it. Save goes through Pick, which copies the
 * wrapper's CAccount back into its Account before SaveObject, so edits made to CommonObject are
 * what get stored. Only wrappers built by this factory can be saved.
 */
using System;
using System.ComponentModel.Composition;
using WellaBex.BusinessLayer;
using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;

namespace WellaBex.Windows.Desktop.ObjectFactories
{
	internal class AccountWrapper : IObjectWrapper<CAccount>
	{
		public Account account;
		public CAccount common;

		#region IObjectWrapper Implementation
		public CAccount CommonObject
		{
			get { return common; }
		}

		public IHasAuditInfo AuditInfo
		{
			get
			{
				return account;
			}
		}
		#endregion
	}

	/// <summary>
	/// Factory that allows CommonObject&lt;T&gt; integration infrastructure to work with Account database objects
	/// </summary>
	[DefaultService(typeof(IAccountFactory), true)]
	public class AccountFactory : IAccountFactory
	{
		public IObjectWrapper<CAccount> LoadByName(string name)
		{
			Account acc = Account.GetAccount(name, Guid.Empty);
			return GetAccount(acc);
		}

		AccountWrapper GetAccount(Account acc)
		{
			// A lookup that found nothing, or an account still carrying an empty id, yields null
			// rather than a wrapper.
			if (acc != null && acc.AccountId != Guid.Empty)
			{
				return new AccountWrapper
				{ 
					account = acc,
					common = (CAccount)acc.ToCommonObject()
				};
			}
			return null;
		}


		#region IUniqueObjectFactory<CAccount> Members

		public IObjectWrapper<CAccount> CreateStub(Guid id)
		{
			return GetAccount(Account.NewAccount());
		}
		#endregion

		Account Pick(IObjectWrapper<CAccount> wrapper)
		{
			AccountWrapper acw;

			acw = wrapper as AccountWrapper;
			if (acw != null)
			{
				// Without this refresh, SaveObject would write the Account as loaded and drop
				// changes made through CommonObject.
				acw.account.RefreshFromCommon(acw.common);
				return acw.account;
			}
			return null;
		}

		#region IWriteableFactory<CAccount> Members

		public ValidationResult Save(IObjectWrapper<CAccount> value)
		{
			Account account;

			account = Pick(value);
			if (account != null)
			{
				account.SaveObject();
				return ValidationResult.BuildSuccess();
			}
			// Any wrapper not created here, including null, ends up at this failure.
			return ValidationResult.BuildFailure(ValidationErrorCode.TypeMismatch);
		}

		/// <summary>
		/// Insert and Save take the same path.
		/// </summary>
		public ValidationResult Insert(IObjectWrapper<CAccount> value)
		{
			return Save(value);
		}
		#endregion

		#region ILoadableFactory<CAccount> Members

		public IObjectWrapper<CAccount> Load(Guid id)
		{
			return GetAccount(Account.GetAccount(id));
		}
		#endregion

		#region IDeleteableFactory Members

		public void Delete(Guid id)
		{
			Account.DeleteAccount(id);
		}
		#endregion
	}
}
