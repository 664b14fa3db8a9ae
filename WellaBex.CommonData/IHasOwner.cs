using System;

using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Implemented by records that have an owner.
    /// </summary>
    public interface IHasOwner
    {
        /// <summary>
        /// Gets or sets the ownerId.
        /// </summary>
        /// <value>The ownerId.</value>
        Guid OwnerId { get; set; }
    }
}
