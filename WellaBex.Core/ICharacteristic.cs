using System;

namespace WellaBex
{
    /// <summary>
    /// A named characteristic (account or contact type, product) that accounts and contacts are tagged with.
    /// </summary>
    public interface ICharacteristic : IHasId, IHasName
    {
        new string Name { get; }
        string Description { get; }
        Guid GetId();
    }
}
