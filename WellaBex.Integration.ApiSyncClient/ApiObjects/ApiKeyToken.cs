/*
 * Holds an API token string with its type, an optional numeric id and an optional UTC expiry.
 */
using System;

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    public class ApiKeyToken
    {
        public DateTime? ValidUntilUtc { get; set; }
        public string Type { get; set; }
        public int? TokenId { get; set; }
        public string Token { get; set; }
    }
}
