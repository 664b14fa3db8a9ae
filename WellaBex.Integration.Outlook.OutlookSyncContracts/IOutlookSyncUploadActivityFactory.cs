/*
 * Factory for uploading email as activities. It checks whether an activity exists, either by id
 * alone or by id, subject, send date and email. It inserts email activities with an optional
 * account, loads, finds, stubs or searches contacts, and lists activity types and accounts.
 */
using System;
using WellaBex.CommonData;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IOutlookSyncUploadActivityFactory
	{
		bool CheckActivityExists(Guid id);

		ActivityCheckData CheckActivityExists(Guid id, string subject, DateTime dateSent, string email);

		ExceptionInfo InsertEmail(ActivityData data, IActivityContainer contact, NameWithId? accountInfo);

		IActivityContainer LoadContact(Guid id);

		IActivityContainer FindContact(EmailRecipientInfo email);

		IActivityContainer CreateStub(EmailRecipientInfo email);

		IActivityContainer[] GetMatchingContacts(String searchMask);

		CNamedObject[] GetAvailableActivityTypes();

		NameWithId[] GetMatchingAccounts(String searchMask);
	}
}
