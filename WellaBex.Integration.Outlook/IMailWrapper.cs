/*
 * A typed view of a mail item. Subject and body can be changed, while sender, send time and
 * direction are read-only. It also gives access to recipients and, through IAttachmentWrapper, to
 * attachments, and can save the item to a path.
 */
using System;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
namespace WellaBex
{
    public interface IMailWrapper : IDisposable, IAttachmentWrapper
    {
        IRecipientsWrapper GetRecipients();

        void SaveTo(string path);

        string Subject { get; set; }
        DateTime SentOn { get; }
        string Body { get; set; }
        EmailRecipientInfo From { get; }
        bool IsInbound { get; }
    }
}
