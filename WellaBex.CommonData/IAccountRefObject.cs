using System;

using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Implemented by objects that refer to an account.
    /// </summary>
    public interface IAccountRefObject
    {
        /// <summary>
        /// Gets the account id.
        /// </summary>
        /// <value>The account id.</value>
        Guid AccountId { get; }
    }
}
