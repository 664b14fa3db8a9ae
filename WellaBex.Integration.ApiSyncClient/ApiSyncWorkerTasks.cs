/*
 * Task worker on the synctasks controller: its filter is built with the flag set to false, it adds
 * meta=syncIds and it enables AutoLoadTimeOffset.
 */
using WellaBex.Integration.ApiSyncClient.ApiObjects;
using WellaBex.Integration.Outlook.OutlookSync;

namespace WellaBex.Integration.ApiSyncClient
{
    internal class ApiSyncWorkerTasks : ApiSyncWorkerBase<ApiTask>
    {
        public ApiSyncWorkerTasks(IOutlookRemoteManagerSyncParameters parameters)
            : base("synctasks", ToFilterCriteria(parameters, false))
        {
            AdditionalQueryString = "meta=syncIds";
            AutoLoadTimeOffset = true;
        }
    }

}
