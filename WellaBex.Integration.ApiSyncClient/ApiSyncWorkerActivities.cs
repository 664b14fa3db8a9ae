/*
 * Reads activities from the API's "activities" resource, asking each query to include sync ids. It
 * also finds a single activity by its ActivityId.
 */
using System;
using System.Linq;
using WellaBex.Integration.ApiSyncClient.ApiObjects;

namespace WellaBex.Integration.ApiSyncClient
{
    class ApiSyncWorkerActivities : ApiSyncWorkerBase<ApiActivity>
    {
        public ApiSyncWorkerActivities()
            : base("activities", "")
        {
            AdditionalQueryString = "meta=syncIds";
        }

        public ApiActivity GetActivity(Guid id)
        {
            // Returns null when no activity matches; only the first of several matches is used.
            return Query(string.Format("ActivityId eq {0}", ApiReader.ToFilterCriteria(id))).FirstOrDefault();
        }
    }
}
