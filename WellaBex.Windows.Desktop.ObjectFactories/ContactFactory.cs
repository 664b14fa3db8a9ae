/*
 * Applies the same wrapper pattern to business-layer Contact objects as the account factory.
 * GetContact builds wrappers from loaded contacts, and Pick pushes the wrapper's CContact back
 * into the Contact before saving. CreateStub passes the requested id to the new contact. Delete
 * first loads the contact and acts only when it is found with a matching id, and LoadByName yields
 * a single result.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.Composition;
using WellaBex.BusinessLayer;
using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;

namespace WellaBex.Windows.Desktop.ObjectFactories
{
	internal class ContactWrapper : IObjectWrapper<CContact>
	{
		public Contact source;
		public CContact common;

		#region IObjectWrapper Members
		public CContact CommonObject
		{
			get { return common; }
		}

		public IHasAuditInfo AuditInfo
		{
			get
			{
				return source;
			}
		}
		#endregion
	}

	/// <summary>
	/// Factory that allows CommonObject&lt;T&gt; integration infrastructure to work with Contact database objects
	/// </summary>
	[DefaultService(typeof(IContactFactory), true)]
	public class ContactFactory : IContactFactory
	{
		ContactWrapper GetContact(Contact acc)
		{
			// Null or empty-id contacts give a null wrapper, which callers must check.
			if (acc != null && acc.ContactId != Guid.Empty)
			{
				return new ContactWrapper() 
                {
                    common = (CContact)acc.ToCommonObject(),
                    source = acc
                };
			}
			return null;
		}


		Contact Pick(IObjectWrapper<CContact> account)
		{
			ContactWrapper acw;

			acw = account as ContactWrapper;
			if (acw != null)
			{
				// Copies edits made to CommonObject into the Contact; skipping it would save stale
				// data.
				acw.source.RefreshFromCommon(acw.common);
				return acw.source;
			}
			return null;
		}


		#region IUniqueObjectFactory<CContact> Members

        public IObjectWrapper<CContact> CreateStub(Guid id)
		{
			return GetContact(Contact.NewContactByID(id));
		}



		#endregion

		#region IWriteableFactory<CContact> Members

		public ValidationResult Save(IObjectWrapper<CContact> value)
		{
			Contact account;

			account = Pick(value);
			if (account != null)
			{
				account.SaveObject();
				return ValidationResult.BuildSuccess();
			}
			// Any other wrapper type, or null, reports TypeMismatch instead of throwing.
			return ValidationResult.BuildFailure(ValidationErrorCode.TypeMismatch);
		}

		public ValidationResult Insert(IObjectWrapper<CContact> value)
		{
			return Save(value);
		}
		#endregion

		#region ILoadableFactory<CContact> Members

		public IObjectWrapper<CContact> Load(Guid id)
		{
			return GetContact(Contact.GetContact(id));
		}

		#endregion

		#region IDeleteableFactory Members

		public void Delete(Guid id)
		{
			Contact c = Contact.GetContact(id);

			// A missing id is a silent no-op, and a loaded contact whose Id differs is left
			// untouched.
			if (c != null && c.Id == id)
			{
				c.Delete();
			}
		}
		#endregion

		#region IContactFactory Members

		/// <summary>
		/// Deferred iterator: the lookup runs only when enumerated, and exactly one element is
		/// produced, which is null when no match exists.
		/// </summary>
		public IEnumerable<IObjectWrapper<CContact>> LoadByName(Guid? accountId, CContactName name, PagingInfo pagingInfo)
		{
			yield return GetContact(Contact.GetContact(accountId, new ContactName(name)));
		}
		#endregion
	}
}
