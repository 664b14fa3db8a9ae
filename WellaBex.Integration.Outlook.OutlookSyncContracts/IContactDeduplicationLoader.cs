/*
 * Declares a generic lookup for contacts matching an email and resolved full name.
 */
namespace WellaBex.Integration.Outlook.OutlookSync
{
    using System.Collections.Generic;

    public interface IContactDeduplicationLoader<T>
    {
        IEnumerable<T> FindMatchingContacts(string email, string resolvedFullName);
    }
}
