/*
 * Wraps an account or contact reference in its extended-field provider, which adds custom fields,
 * coordinates and notes.
 */
using WellaBex.CommonData;

namespace WellaBex.BusinessLayer
{
    public interface IExtendedFieldProviderFactory
    {
        IAccountExtendedFieldProvider ExtendAccount(IAccountRefObject account);
        IContactExtendedFieldProvider ExtendContact(IContactRefObject contact);
    }
}
