using System;
using System.Collections.Generic;
using System.Linq;
using WellaBex;
using WellaBex.CommonData;
using WellaBex.Integration.Outlook.OutlookSync;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace GarviZo.Tests
{
	/// <summary>
	/// The WellaBex side of filing mails (what the API client or the main program provides): contacts by
	/// email, and the activities inserted, in memory.
	/// </summary>
	internal sealed class FakeUploadFactory : IOutlookSyncUploadActivityFactory
	{
		public readonly List<Contact> Contacts = new List<Contact>();
		public readonly List<Tuple<ActivityData, IActivityContainer, NameWithId?>> Inserted = new List<Tuple<ActivityData, IActivityContainer, NameWithId?>>();
		public string InsertError;

		internal sealed class Contact : IActivityContainer
		{
			public Guid Id { get; set; }
			public string Name { get; set; }
			public Guid ContactId { get { return Id; } }
			public Guid LeadId { get { return Guid.Empty; } }
			public string Email { get; set; }
			public string CompanyName { get; set; }
		}

		public bool CheckActivityExists(Guid id)
		{
			return Inserted.Any(x => x.Item1.Id == id);
		}

		public ActivityCheckData CheckActivityExists(Guid id, string subject, DateTime dateSent, string email)
		{
			var found = Inserted.FirstOrDefault(x => x.Item1.Id == id);
			return found == null ? null : new ActivityCheckData { ContactName = found.Item2.Name };
		}

		public ExceptionInfo InsertEmail(ActivityData data, IActivityContainer contact, NameWithId? accountInfo)
		{
			if (InsertError != null)
				return new ExceptionInfo { UserFriendlyError = InsertError };
			Inserted.Add(Tuple.Create(data, contact, accountInfo));
			return ExceptionInfo.Success;
		}

		public IActivityContainer LoadContact(Guid id)
		{
			return Contacts.FirstOrDefault(c => c.Id == id);
		}

		public IActivityContainer FindContact(EmailRecipientInfo email)
		{
			return Contacts.FirstOrDefault(c => string.Equals(c.Email, email.Email, StringComparison.OrdinalIgnoreCase));
		}

		public IActivityContainer CreateStub(EmailRecipientInfo email)
		{
			return new Contact { Name = email.Name, Email = email.Email };
		}

		public IActivityContainer[] GetMatchingContacts(string searchMask)
		{
			throw new NotSupportedException();
		}

		public CNamedObject[] GetAvailableActivityTypes()
		{
			throw new NotSupportedException();
		}

		public NameWithId[] GetMatchingAccounts(string searchMask)
		{
			throw new NotSupportedException();
		}
	}
}
