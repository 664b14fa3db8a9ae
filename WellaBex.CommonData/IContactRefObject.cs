using System;

using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Implemented by objects that refer to a contact.
    /// </summary>
    public interface IContactRefObject
    {
        /// <summary>
        /// Gets the contact id.
        /// </summary>
        /// <value>The contact id.</value>
        Guid ContactId { get; }
    }
}
