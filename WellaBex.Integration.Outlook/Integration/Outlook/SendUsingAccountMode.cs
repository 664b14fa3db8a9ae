/*
 * Chooses where outgoing mail is sent from: the default message store, the default account, or a
 * specified account.
 */
using WellaBex.Integration.Outlook;

namespace WellaBex.Integration.Outlook
{
    public enum SendUsingAccountMode
    {
        UseDefaultMessageStore = 0,
        UseDefaultAccount = 1,
        UseSpecifiedAccount = 2
    }
}
