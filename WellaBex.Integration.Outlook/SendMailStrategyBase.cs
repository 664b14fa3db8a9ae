using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using WellaBex.Integration;
using WellaBex.Integration.Outlook;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using WellaBex.Integration.Outlook.OutlookSync.ServiceContracts;

namespace WellaBex
{
    /// <summary>
    /// The part of a send-mail strategy that does not depend on how Outlook items are reached: T is the typed
    /// view of an item (the item itself, or a Redemption SafeMailItem). Sending creates a mail in Outlook,
    /// fills it from the request, adds the recipients and hands it to a SendMailProcessor.
    /// </summary>
    internal abstract class SendMailStrategyBase<T> : ISendMailStrategy
    {
        /// <summary>The Outlook application; members are reached late-bound.</summary>
        public dynamic OutlookApp { get; set; }

        object ISendMailStrategy.OutlookApp
        {
            get { return OutlookApp; }
            set { OutlookApp = value; }
        }

        public abstract void Init(object mapiSession);

        public abstract string[] StripAttachmentsAndSave(object mailObject, string saveMessageTo, string attachmentsFolder);

        public abstract IComObjectStrategy LoadComObject(string entryId, string storeId);

        protected abstract T ConnectMailObject(object mailObject);

        /// <summary>Points the typed view at another item (after a Move gives a new item).</summary>
        protected abstract void ReconnectMailObject(ref T typedObject, object mailObject);

        protected abstract IMailWrapper Wrap(T sourceObject, MailClass mailClass);

        protected abstract void UpdateMailObject(T mailObject, EmailMessageBaseProcessor contact, object sourceComItem, bool allowHtmlBody);

        protected abstract object GetOutboxFolder();

        protected abstract void DefineSentFolder();

        protected virtual void OnSendMessageStart(object session)
        {
        }

        public IMailWrapper WrapMail(object comObject, MailClass mailClass)
        {
            return Wrap(ConnectMailObject(comObject), mailClass);
        }

        /// <summary>Saves the item; a failure reaches the caller.</summary>
        public virtual void Save(object comObject)
        {
            ComHelper.RunMethodEx(comObject, "Save", true);
        }

        /// <summary>
        /// Sends one mail per contact, in order, waiting waitAfterSend after a sent mail and waitAfterFailure after
        /// a failed one. Every contact gets a response; a failure does not stop the others.
        /// </summary>
        public SendEmailResponse[] SendMessages(SendEmailSettings overrideSettings, object outlookApp, object session, EmailContact[] contacts, TimeSpan waitAfterSend, TimeSpan waitAfterFailure, IOutlookWorkerCallback cb)
        {
            if (outlookApp != null)
            {
                OutlookApp = outlookApp;
            }
            OnSendMessageStart(session);
            DefineSentFolder();
            var result = new List<SendEmailResponse>();
            foreach (var contact in contacts)
            {
                var message = new EmailContactProcessor(contact);
                if (string.IsNullOrEmpty(message.Subject) && string.IsNullOrEmpty(message.PlainBody) && string.IsNullOrEmpty(message.HtmlBody))
                {
                    result.Add(SendEmailResponseProcessor.CreateFailure(SendEmailErrorCode.UnableToProceedWithEmptyEmail, string.Format("Empty email to '{0}' not sent", contact.Email)));
                    continue;
                }
                object comMail = null;
                try
                {
                    var processor = CreateSendEmailProcessor();
                    processor.Settings = overrideSettings;
                    comMail = processor.CreateComMail();
                    IMailWrapper wrapper;
                    object mailObject = WrapAndPopulate(comMail, out wrapper, message);
                    if (wrapper == null)
                    {
                        throw new InvalidOperationException("The message has no recipient that Outlook accepts");
                    }
                    using (wrapper)
                    {
                        processor.Send(wrapper, ref mailObject, comMail, contact);
                    }
                    var response = SendEmailResponseProcessor.Success;
                    response.MessagePath = processor.MessagePath;
                    result.Add(response);
                    Wait(waitAfterSend);
                }
                catch (Exception ex)
                {
                    GCF.LogService.Log(ex, "Sending email to {0}", contact.Email);
                    result.Add(SendEmailResponseProcessor.CreateFailure(ex, contact.Email));
                    Wait(waitAfterFailure);
                }
                finally
                {
                    Release(ref comMail);
                }
            }
            return result.ToArray();
        }

        static void Wait(TimeSpan t)
        {
            if (t > TimeSpan.Zero)
            {
                Thread.Sleep(t);
            }
        }

        public SendMailProcessor CreateSendEmailProcessor()
        {
            return new SendMailProcessor(OutlookApp, new Func<object>(GetOutboxFolder));
        }

        /// <summary>
        /// Fills the mail from the message (subject, body, attachments) and adds its recipients. Returns the
        /// item to send; mailObj is its wrapper, which the caller disposes, or null when no recipient was taken
        /// (nothing to send: a meeting request without attendees is only displayed).
        /// </summary>
        protected object WrapAndPopulate(object comMail, out IMailWrapper mailObj, EmailMessageBaseProcessor message)
        {
            T typed = ConnectMailObject(comMail);
            UpdateMailObject(typed, message, comMail, true);
            mailObj = Wrap(typed, message.MailClass);
            using (var recipients = mailObj.GetRecipients())
            {
                foreach (var r in message.Recipients)
                {
                    recipients.Add(r.Key, r.Value);
                }
                if (recipients.HasAny())
                {
                    recipients.ResolveAll();
                    return comMail;
                }
            }
            mailObj.Dispose();
            mailObj = null;
            return comMail;
        }

        /// <summary>
        /// Saves every attachment that is not inline into attachmentsFolder and removes it from the mail, then saves
        /// the mail to saveMessageTo. Returns the paths of the saved attachments.
        /// </summary>
        protected static string[] StripAndSaveAttachments(IMailWrapper mail, string attachmentsFolder, string saveMessageTo)
        {
            var saved = new List<string>();
            if (!string.IsNullOrEmpty(attachmentsFolder))
            {
                Directory.CreateDirectory(attachmentsFolder);
            }
            foreach (var a in mail.GetAttachments())
            {
                using (a)
                {
                    if (a.IsInline || string.IsNullOrEmpty(attachmentsFolder))
                    {
                        continue;
                    }
                    string name = string.IsNullOrEmpty(a.FileName) ? "attachment" : a.FileName;
                    string path = Path.Combine(attachmentsFolder, name);
                    for (int i = 1; File.Exists(path); i++)
                    {
                        path = Path.Combine(attachmentsFolder, Path.GetFileNameWithoutExtension(name) + " (" + i + ")" + Path.GetExtension(name));
                    }
                    a.SaveTo(path);
                    a.Delete();
                    saved.Add(path);
                }
            }
            if (!string.IsNullOrEmpty(saveMessageTo))
            {
                mail.SaveTo(saveMessageTo);
            }
            return saved.ToArray();
        }

        public static void SubjectSet(object comItem, string value)
        {
            ComHelper.SetProperty(comItem, "Subject", value ?? "");
        }

        public static string SubjectGet(object comItem)
        {
            return ComHelper.GetProperty(comItem, "Subject") as string;
        }

        public static string BodyGet(object comItem)
        {
            return ComHelper.GetProperty(comItem, "Body") as string;
        }

        public static void BodySet(object comItem, string value)
        {
            ComHelper.SetProperty(comItem, "Body", value ?? "");
        }

        /// <summary>When the item was sent; DateTime.MinValue when it has no send date.</summary>
        public static DateTime SentOn(object comItem)
        {
            var v = ComHelper.GetProperty(comItem, "SentOn");
            return v is DateTime ? (DateTime)v : DateTime.MinValue;
        }

        /// <summary>Saves the item as a message file (olMSG).</summary>
        public static void SaveTo(object comItem, string path)
        {
            const int olMSG = 3;
            ComHelper.RunMethodEx(comItem, "SaveAs", true, path, olMSG);
        }

        protected static bool IsValidEmailAddress(string address)
        {
            return OutlookWorker.IsValidEmailAddress(address);
        }

        protected static object RunMethod(object obj, string methodName, params object[] parameters)
        {
            return ComHelper.RunMethod(obj, methodName, parameters);
        }

        protected static object GetProperty(object obj, string propName)
        {
            return ComHelper.GetProperty(obj, propName);
        }

        protected static void SetProperty(object obj, string propName, object value)
        {
            ComHelper.SetProperty(obj, propName, value);
        }

        protected static void Release(ref object obj)
        {
            if (obj != null)
            {
                ComHelper.Release(obj);
                obj = null;
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool isDisposing)
        {
        }
    }
}
