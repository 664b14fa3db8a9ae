/*
 * Reads and writes, through an API reader pointed at the relation URL, the link between a local
 * object and its remote counterpart, stored as sync-id entries on the object. Get loads the
 * object's entries and returns the first one whose SyncWithId equals the configured remote
 * relation type and has a non-empty remote id. When there is no such entry, Get returns an empty
 * ObjectRef. Set writes one entry tagged with both relation types and throws when the Put reports
 * a state.
 */
using System;
using WellaBex.CommonData;
using WellaBex.Integration.ApiSyncClient.ApiObjects;

namespace WellaBex.Integration.ApiSyncClient
{
    public class ApiRelationWorker : IObjectRelationWorker
    {
        private readonly Guid coreRelTypeId;
        private readonly Guid remoteIdRelType;
        private readonly ApiReader apiReader;

        public ApiRelationWorker(string apiKey, string apiRelUrl, Guid coreRelTypeId, Guid remoteIdRelType)
        {
            this.coreRelTypeId = coreRelTypeId;
            this.remoteIdRelType = remoteIdRelType;
            apiReader = new ApiReader(apiRelUrl, "") { ApiKey = apiKey };
        }

        public ObjectRef Get(Guid objectId)
        {
            // A missing record and a null SyncIds array both end in an empty ObjectRef, never
            // null.
            var record = apiReader.Load<SyncIdRefObject>(objectId);
            if (record != null && record.SyncIds != null)
            {
                foreach (var syncId in record.SyncIds)
                    if (syncId.SyncWithId == remoteIdRelType && !string.IsNullOrEmpty(syncId.RemoteId))
                    {
                        return new ObjectRef { RemoteId = syncId.RemoteId, LastSyncUtc = syncId.LastSyncUtc };
                    }
            }

            return new ObjectRef();
        }


        public void ReportError(Guid objectId, ObjectRef objectRef, string errorMessage)
        {

        }

        public void Set(Guid objectId, ObjectRef objectRef)
        {
            // Sends a single sync-id entry for this relation type. Set writes remoteIdRelType as
            // SyncWithId, which is the field Get matches on, so the entry is found again.
            var resultState = apiReader.Put(objectId, new SyncIdRefObject
                {
                    SyncIds = new[]
                        {
                            new ApiSyncId
                            {
                                SyncTypeRefId = coreRelTypeId,
                                SyncWithId = remoteIdRelType,
                                RemoteId = objectRef.RemoteId,
                                LastSyncUtc = objectRef.LastSyncUtc
                            }
                        }
                });
            // Any value returned by Put is treated as a failure, and its text becomes the
            // exception message.
            if (resultState.HasValue)
                throw new InvalidOperationException(resultState.ToString());
        }


        /// <summary>
        /// Payload shape for both Load and Put: only the SyncIds array is read or sent.
        /// </summary>
        public class SyncIdRefObject : IHasSyncIds
        {
            public ApiSyncId[] SyncIds { get; set; }
        }
    }
}
