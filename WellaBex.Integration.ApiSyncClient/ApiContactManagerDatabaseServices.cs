/*
 * Implements the contact-manager database services on top of the remote API. Account lookup and
 * account creation go through a nested worker bound to the "accounts" resource. Country resolution
 * builds a country object locally from the name alone. Each call creates its own worker, so no
 * state is shared between calls.
 */
using System;
using System.Linq;
using System.Net.Http;
using WellaBex.CommonData;
using WellaBex.Integration.ApiSyncClient.ApiObjects;
using WellaBex.Integration.Outlook.OutlookSync;

namespace WellaBex.Integration.ApiSyncClient
{
    internal class ApiContactManagerDatabaseServices : IContactManagerDatabaseServices
    {
        private AccountWorker CreateWorker()
        {
            return new AccountWorker();
        }

        public IAccountRefObject GetAccountRefByName(string name)
        {
            var worker = CreateWorker();
            // Returns the first account whose Name matches, or null when none match. Any further
            // matches are ignored.
            return worker.GetByName(name).FirstOrDefault();
        }

        public Guid CreateAccountByName(string name)
        {
            var worker = CreateWorker();

            // The stub and SaveChanges must use the same worker instance, since the worker holds
            // the pending stub until it is saved.
            var newAccount = worker.CreateStub(Guid.NewGuid());
            newAccount.Name = name;
            worker.SaveChanges();
            return newAccount.Id;
        }

        public CCountryInfo ResolveCountry(string countryName)
        {
            // Only the name is filled in; no code or lookup against the API is done.
            return new CCountryInfo { Name = countryName };
        }

        class AccountWorker : ApiSyncWorkerBase<ApiAccount>
        {
            public AccountWorker() : base("accounts", "")
            {

            }

            public System.Collections.Generic.IEnumerable<ApiAccount> GetByName(string name)
            {
                return Query(ApiReader.BuildFilter("Name eq {0}", name));
            }
        }
    }
}
