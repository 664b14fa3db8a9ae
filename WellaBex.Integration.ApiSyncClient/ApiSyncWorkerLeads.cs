/*
 * Binds the API worker base to the "leads" resource and asks each query to include sync ids.
 */
using WellaBex.Integration.ApiSyncClient.ApiObjects;

namespace WellaBex.Integration.ApiSyncClient
{
    class ApiSyncWorkerLeads : ApiSyncWorkerBase<ApiLead>
    {
        public ApiSyncWorkerLeads()
            : base("leads", "")
        {
            AdditionalQueryString = "meta=syncIds";
        }
    }

}
