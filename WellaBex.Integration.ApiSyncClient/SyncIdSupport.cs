/*
 * Declares the interfaces that sync objects share: an internal settable id on top of IHasId, and a
 * public array of sync ids.
 */
using System;

using WellaBex.CommonData;

namespace WellaBex.Integration.ApiSyncClient
{
    internal interface IHasIdSettable : IHasId
    {
        void SetId(Guid id);
    }
}

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    public interface IHasSyncIds
    {
        ApiSyncId[] SyncIds { get; set; }
    }
}
