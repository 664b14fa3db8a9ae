/*
 * Default extended-field provider factory: each call fetches the active account or contact from
 * the global cache by the reference's id and wraps it in a new provider.
 */
using WellaBex.BusinessLayer;
using WellaBex.CommonData;
using System.Runtime.CompilerServices;

namespace WellaBex.Windows.Desktop.ObjectFactories.ExtendedFields
{
    [DefaultService(typeof(IExtendedFieldProviderFactory))]
    public class DesktopExtendedFieldProviderFactory : IExtendedFieldProviderFactory
    {
        public IAccountExtendedFieldProvider ExtendAccount(IAccountRefObject account)
        {
            return new AccountExtendedFieldProvider(GlobalCache.Instance.FetchActiveAccount(account.AccountId, false));
        }

        public IContactExtendedFieldProvider ExtendContact(IContactRefObject contact)
        {
            // If the fetch yields null, the provider constructor throws ArgumentNullException.
            return new ContactExtendedFieldProvider(GlobalCache.Instance.FetchActiveContact(contact.ContactId, false));
        }
    }

}
