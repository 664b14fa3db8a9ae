/*
 * Links an object to its id in one sync partner, with that partner's name, a type reference and
 * the last sync time.
 */
using System;

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    public class ApiSyncId
    {
        public Guid SyncTypeRefId { get; set; }
        public string RemoteId { get; set; }
        public DateTime? LastSyncUtc { get; set; }
        public Guid SyncWithId { get; set; }
        public string SyncWithName { get; set; }
    }
}
