/*
 * Carries only the id of a user profile.
 */
using System;

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    public class ApiUserProfile
    {
        public Guid UserId { get; set; }
    }
}
