/*
 * A disposable recipient list. Callers can read it back, add entries by address or
 * EmailRecipientInfo with an integer type, test whether it is empty, and resolve every entry; Add
 * and ResolveAll return a bool for success.
 */
using System;
using System.Collections.Generic;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex
{
    public interface IRecipientsWrapper : IDisposable
    {
        List<EmailRecipientInfo> CollectRecipients();
        bool Add(string emailAddress, int type);
        bool Add(EmailRecipientInfo info, int type);

        bool HasAny();

        bool ResolveAll();
    }
}
