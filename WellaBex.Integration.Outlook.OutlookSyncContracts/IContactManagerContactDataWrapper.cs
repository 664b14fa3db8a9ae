/*
 * Contact wrapper joining the common wrapper base with wrapping of a CContact, and adding account
 * assignment, extended fields and sync checks.
 */
using System;
using WellaBex.CommonData;
using WellaBex.BusinessLayer;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IContactManagerContactDataWrapper :IContactManagerDataWrapperBase, IObjectWrapper<CContact>
	{
		IContactExtendedFieldProvider GetExtendedFieldsProvider();

		void SetAccountId(Guid value, bool modeNew);

		string AccountName { get; }

		bool IsSyncWithOutlookEnabled();

		void UpdateWith(CContact data);
	}
}
