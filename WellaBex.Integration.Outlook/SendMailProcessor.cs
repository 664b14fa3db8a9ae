using System;
using WellaBex.Integration;
using WellaBex.Integration.Outlook;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex
{
    /// <summary>
    /// Sends one filled mail item: saves it first or moves it to the Outbox when the settings ask for it, saves a
    /// copy to the file the request names, then calls Send. Errors reach the caller.
    /// </summary>
    internal sealed class SendMailProcessor
    {
        private readonly object outlookApp;
        private readonly Func<object> getOutboxFolder;

        public SendMailProcessor(object outlookApp, Func<object> getOutboxFolder)
        {
            this.outlookApp = outlookApp;
            this.getOutboxFolder = getOutboxFolder;
        }

        /// <summary>Settings of this send; when null the saved settings are used.</summary>
        public SendEmailSettings Settings { get; set; }

        /// <summary>The file the message was saved to, if the request asked for one.</summary>
        public string MessagePath { get; private set; }

        public object CreateComMail()
        {
            if (outlookApp == null) throw new InvalidOperationException("No Outlook application");
            return ComHelper.RunMethodEx(outlookApp, "CreateItem", true, (int)olItemType.olMailItem);
        }

        public void Send(IMailWrapper mailObj, ref object mailObject, object comMail, EmailMessageBase sourceItem)
        {
            var settings = Settings ?? SendEmailSettings.Load() ?? new SendEmailSettings();
            if (settings.SaveBeforeSend)
            {
                ComHelper.RunMethodEx(mailObject, "Save", true);
            }
            if (settings.MoveBeforeSend || settings.CreateItemsInOutbox)
            {
                var outbox = getOutboxFolder();
                if (outbox != null)
                {
                    var moved = ComHelper.RunMethodEx(mailObject, "Move", true, outbox);
                    if (moved != null)
                    {
                        mailObject = moved;
                    }
                    ComHelper.Release(outbox);
                }
            }
            var contact = sourceItem as EmailContact;
            if (contact != null && !string.IsNullOrEmpty(contact.SaveMessageFileTo))
            {
                mailObj.SaveTo(contact.SaveMessageFileTo);
                MessagePath = contact.SaveMessageFileTo;
            }
            ComHelper.RunMethodEx(mailObject, "Send", true);
        }
    }
}
