/*
 * Looks up contacts for deduplication and provides the contact sync worker. FindMatchingContacts
 * lazily yields first the contact found by email and then every contact whose parsed name parts
 * match. The two result sets are not merged, so one contact can appear twice. These lookups call
 * the reader directly and never enter the cache, so SaveChanges ignores them.
 * ApiSyncWorkerContacts reuses the class on the synccontacts controller and adds the meta=syncIds
 * query string.
 */
using WellaBex.Integration.ApiSyncClient.ApiObjects;
using WellaBex.Integration.Outlook.OutlookSync;
using System;
using WellaBex.CommonData;
using System.Net.Http;
using System.Collections.Generic;

namespace WellaBex.Integration.ApiSyncClient
{
    internal class ApiContactsDeduplicationResolver : ApiSyncWorkerBase<ApiContact>, IContactDeduplicationLoader<ApiContact>
    {
        public ApiContactsDeduplicationResolver()
            : base("contacts", "")
        {
            AutoLoadTimeOffset = true;
        }

        public ApiContactsDeduplicationResolver(string controllerUri)
            : base(controllerUri, "")
        {
            AutoLoadTimeOffset = true;
        }

        public IEnumerable<ApiContact> FindMatchingContacts(string email, string resolvedFullName)
        {
            if (!string.IsNullOrEmpty(email))
            {
                var result = GetByEmail(email);
                if (result != null)
                {
                    yield return result;
                }
            }

            if (!string.IsNullOrEmpty(resolvedFullName))
            {
                IContactNameParser parser;
                GCF.GetService(out parser);
                // The parsed name parts feed GetByNames; a name-only search happens even when an
                // email match was found.
                CContactName parsedName = parser.ParseFullName(resolvedFullName);

                foreach (var result in GetByNames(parsedName.FirstName, parsedName.LastName, parsedName.MiddleName, parsedName.SuffixName))
                {
                    yield return result;
                }

            }
        }

        public ApiContact GetByEmail(string email)
        {
            // Escapes the email so characters such as + or & cannot alter the query string.
            return LoadByUrl<ApiContact>(GetUriByQuery("/FindByEmail?email=" + Uri.EscapeDataString(email)));
        }
        public IEnumerable<ApiContact> GetByNames(string firstName, string lastName, String middleName, string suffixName)
        {
            // First and last name are always in the filter, even when empty. Middle and suffix are
            // added only when present, so "John Smith" yields just the two clauses.
            String filter = string.Format("FirstName eq {0} and LastName eq {1}", ToFilterCriteria(firstName), ToFilterCriteria(lastName));

            if (!string.IsNullOrEmpty(middleName))
            {
                filter += string.Format(" and MiddleName eq {0}", ToFilterCriteria(middleName));
            }

            if (!string.IsNullOrEmpty(suffixName))
            {
                filter += string.Format(" and SuffixName eq {0}", ToFilterCriteria(suffixName));
            }

            return QueryListByFilter<ApiContact>(filter);
        }
    }

    internal class ApiSyncWorkerContacts : ApiContactsDeduplicationResolver
    {
        public ApiSyncWorkerContacts()
             : base("synccontacts")
        {
            AdditionalQueryString = "meta=syncIds";
        }
    }

}
