/*
 * Task worker for calendar items: its filter is built with the flag set to true, and every stub it
 * creates is marked IsCalendar before it is cached.
 */
using WellaBex.Integration.ApiSyncClient.ApiObjects;
using WellaBex.Integration.Outlook.OutlookSync;
using System.Net.Http;

namespace WellaBex.Integration.ApiSyncClient
{
    internal class ApiSyncWorkerCalendar : ApiSyncWorkerBase<ApiTask>
    {
        public ApiSyncWorkerCalendar(IOutlookRemoteManagerSyncParameters parameters)
            : base("synctasks", ToFilterCriteria(parameters, true))
        {
            AdditionalQueryString = "meta=syncIds";
        }
        protected override void ProcessCreateStub(ApiTask value)
        {
            // Runs before CreateStub caches the stub, so the flag is included in the later POST.
            value.IsCalendar = true;
            base.ProcessCreateStub(value);
        }
    }
}
