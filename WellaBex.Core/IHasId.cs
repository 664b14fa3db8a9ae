using System;

namespace WellaBex
{
    /// <summary>
    /// An object identified by a Guid.
    /// </summary>
    public interface IHasId
    {
        Guid Id { get; }
    }
}
