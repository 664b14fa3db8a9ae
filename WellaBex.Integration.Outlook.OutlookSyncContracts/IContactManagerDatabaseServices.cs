/*
 * Database lookups that find or create accounts by name and resolve countries by name.
 */
using System;
using WellaBex.CommonData;

namespace WellaBex.Integration.Outlook.OutlookSync
{
	public interface IContactManagerDatabaseServices
	{
		IAccountRefObject GetAccountRefByName(string name);

		Guid CreateAccountByName(string name);

		CCountryInfo ResolveCountry(string countryName);
	}
}
