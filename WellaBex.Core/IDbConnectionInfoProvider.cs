using System;

namespace WellaBex
{
    /// <summary>
    /// Gives the data layer the current user and the local connection string.
    /// </summary>
    public interface IDbConnectionInfoProvider
    {
        Guid UserId { get; }
        string GetLocalConnectionString(bool allowWrite);
    }
}
