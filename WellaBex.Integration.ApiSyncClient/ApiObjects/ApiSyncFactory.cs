/*
 * Reads and writes the remote id that an object holds for one sync partner, the partner being the
 * relationWithId given at construction. When that id is Guid.Empty, GetRemoteId returns null and
 * SetRemoteId does nothing. SetRemoteId replaces the parent's SyncIds with a new array instead of
 * editing the old one.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    public class ApiSyncFactory
    {
        private readonly Guid _refId;
        private readonly Guid _relationWithId;

        public ApiSyncFactory(Guid refId, Guid relationWithId)
        {
            _refId = refId;
            _relationWithId = relationWithId;
        }

        public string GetRemoteId(IHasSyncIds parent)
        {
            // Returns the first non-empty RemoteId whose SyncWithId matches; otherwise null,
            // including when parent.SyncIds is null.
            if (_relationWithId != Guid.Empty)
            {
                var syncIds = parent.SyncIds;
                if (syncIds != null)
                    foreach (ApiSyncId id in syncIds)
                        if (id.SyncWithId == _relationWithId && !string.IsNullOrEmpty(id.RemoteId))
                            return id.RemoteId;
            }
            return null;
        }

        public void SetRemoteId(IHasSyncIds parent, string remoteId)
        {
            if (!string.IsNullOrEmpty(remoteId) && _relationWithId != Guid.Empty)
            {
                var items = new List<ApiSyncId>();
                if (parent.SyncIds != null)
                    items.AddRange(parent.SyncIds);
                // Skips the write when the same partner and remote id pair is already present,
                // leaving the array reference untouched.
                if (!items.Any(a => a.RemoteId == remoteId && a.SyncWithId == _relationWithId))
                {
                    // Removes any older entry for this partner first so each partner keeps one
                    // entry; for example, entries for A and B plus a new id for B leave A and the
                    // new B.
                    items.RemoveAll(a => a.SyncWithId == _relationWithId);
                    items.Add(new ApiSyncId
                    {
                        SyncWithId = _relationWithId,
                        SyncTypeRefId = _refId,
                        RemoteId = remoteId
                    });
                    parent.SyncIds = items.ToArray();
                }
            }
        }
    }
}
