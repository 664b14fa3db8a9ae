/*
 * Creates Outlook task requests, meeting requests and mails through the running Outlook
 * application using late-bound COM calls, and wraps mail items and their recipient lists for the
 * shared send logic. The public Create and SendAsMail methods build and fill a COM item, then hand
 * it to WrapAndPopulateAndSend, which wraps it, optionally sends it through a send processor and
 * disposes the wrapper. If that throws, the new COM item is released and the exception is
 * rethrown; otherwise the caller receives the item. currentSession is recorded by
 * OnSendMessageStart and read by GetOutboxFolder and DefineSentFolder. LoadComObject first removes
 * the requested item from every explorer selection and then looks it up by entry ID.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Runtime.InteropServices;
using WellaBex.Integration.Outlook;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using WellaBex.Integration;

namespace WellaBex
{
    internal class SendMailStrategyInlineSession : SendMailStrategyBase<object>
    {
        /// <summary>
        /// Session used for the Outbox and Sent Items lookups; a temporary session taken during a
        /// send is cleared again once that send ends.
        /// </summary>
        private object currentSession;
        /// <summary>
        /// Sent Items folder found by DefineSentFolder; handed to Release in Dispose.
        /// </summary>
        private object sentFolder;
        /// <summary>
        /// MAPI namespace, fetched on the first LoadComObject call and reused afterwards; handed to
        /// Release in Dispose.
        /// </summary>
        private object ns;

        /// <summary>
        /// The typed object and the COM object are the same object here, so reconnecting just
        /// assigns it.
        /// </summary>
        protected override void ReconnectMailObject(ref object typedObject, object mailObject)
        {
            typedObject = mailObject;
        }

        /// <summary>
        /// Nothing is stored from the given session; sessions are taken from OutlookApp when they
        /// are needed.
        /// </summary>
        public override void Init(object mapiSession)
        {
        }

        /// <summary>
        /// Passes a null processor, so a new send processor is created only if the item is actually
        /// sent.
        /// </summary>
        private void WrapAndPopulateAndSend(object comMail, MeetingRequestProcessor request, bool autoSend)
        {
            WrapAndPopulateAndSend(comMail, request, autoSend, null);
        }

        private void WrapAndPopulateAndSend(object comMail, MeetingRequestProcessor request, bool autoSend, SendMailProcessor processor)
        {
            IMailWrapper mailObj;
            // WrapAndPopulate may return a different mail object; it is passed by ref to Send,
            // which may replace it again.
            object mailObject = WrapAndPopulate(comMail, out mailObj, request);
            if (mailObj != null)
            {
                if (autoSend)
                {
                    object session = null;
                    if (currentSession == null)
                    {
                        // if the mail object wasn't created from the main session
                        // we will create a temporary session for sending this message
                        session = GetProperty(OutlookApp, "Session");
                        OnSendMessageStart(session);
                    }
                    try
                    {
                        if (processor == null)
                            processor = CreateSendEmailProcessor();
                        processor.Send(mailObj, ref mailObject, comMail, request.SourceItem);
                    }
                    finally
                    {
                        // Only a session taken here is released and cleared; a session that was
                        // already current is left alone.
                        if (session != null)
                        {
                            Marshal.ReleaseComObject(session);
                            currentSession = null;
                        }
                    }
                }
                // The wrapper is disposed whether or not the item was sent.
                mailObj.Dispose();
            }
        }

        public WellaBex.Integration.Outlook.ComImport._TaskItem CreateTaskRequest(MeetingRequestProcessor request, bool autoSend)
        {
            // The caller owns the returned item and must release it; on any failure it is released
            // here before the exception is rethrown.
            var mail = (WellaBex.Integration.Outlook.ComImport._TaskItem)RunMethod(OutlookApp, "CreateItem", WellaBex.olItemType.olTaskItem);
            mail.Status = (int)WellaBex.Integration.Outlook.olTaskStatus.olTaskNotStarted;
            // explicitly set to the request date only; the submitter may
            // want to get updates at certain time of the day
            mail.StartDate = request.Start.Date;
            mail.DueDate = request.End.Date;
            mail.Body = request.PlainBody;
            // Assign is called before wrapping, so recipients are added to an item that is already
            // being assigned.
            mail.Assign();
            try
            {
                WrapAndPopulateAndSend(mail, request, autoSend);
                return mail;
            }
            catch
            {
                Marshal.ReleaseComObject(mail);
                throw;
            }
        }

        public WellaBex.Integration.Outlook.ComImport._AppointmentItem CreateMeeting(MeetingRequestProcessor request, bool autoSend)
        {
            var mail = (WellaBex.Integration.Outlook.ComImport._AppointmentItem)RunMethod(OutlookApp, "CreateItem", WellaBex.olItemType.olAppointmentItem);
            // Setting the meeting status is what turns the plain appointment into a meeting that
            // can carry attendees and be sent.
            mail.MeetingStatus = (int)WellaBex.olMeetingStatus.olMeeting;
            mail.Location = request.Location;
            mail.Start = request.Start;
            mail.End = request.End;
            mail.AllDayEvent = request.AllDayEvent;
            mail.Body = request.PlainBody;
            try
            {
                WrapAndPopulateAndSend(mail, request, autoSend);
                return mail;
            }
            catch
            {
                Marshal.ReleaseComObject(mail);
                throw;
            }
        }

        /// <summary>
        /// Always sends. The mail comes from one processor, while the send itself uses a second
        /// processor created inside WrapAndPopulateAndSend because none is passed.
        /// </summary>
        public object SendAsMail(MeetingRequestProcessor request)
        {
            var sp = CreateSendEmailProcessor();
            var mail = sp.CreateComMail();
            try
            {
                WrapAndPopulateAndSend(mail, request, true);
                return mail;
            }
            catch
            {
                Marshal.ReleaseComObject(mail);
                throw;
            }
        }

        /// <summary>
        /// Copies the item and tries to move the copy to Deleted Items. Move may return a new
        /// reference, which then replaces the copy. Any COM error is logged, and the copy is
        /// returned from wherever it ended up.
        /// </summary>
        private object MakeCopy(object comObject)
        {
            var item = RunMethod(comObject, "Copy");
            if (this.OutlookApp != null && item != null)
            {
                // here we move the copy to the Deleted Items folder of the current session
                try
                {
                    var session = GetProperty(this.OutlookApp, "Session");
                    if (session != null)
                    {
                        var folder = RunMethod(session, "GetDefaultFolder", WellaBex.Integration.Outlook.olDefaultFolders.olFolderDeletedItems);
                        // The session is only needed to find the folder, so it is released
                        // straight away.
                        Marshal.ReleaseComObject(session);
                        if (folder != null)
                        {
                            var folderNoteItem = RunMethod(item, "Move", folder);
                            // When Move returns a different reference, the old copy reference is
                            // released so that exactly one reference is returned.
                            if (folderNoteItem != null && folderNoteItem != item)
                            {
                                Marshal.ReleaseComObject(item);
                                item = folderNoteItem;
                            }
                            Marshal.ReleaseComObject(folder);
                        }
                    }
                }
                catch (Exception err)
                {
                    GCF.LogService.Log(err, "copying MAPI item");
                }
            }
            return item;
        }

        /// <summary>
        /// Returns the result of StripAndSaveAttachments, or null when no copy could be made. The
        /// copy is deleted and released in the finally block, even when stripping throws.
        /// </summary>
        public override String[] StripAttachmentsAndSave(object mailObject, string saveMessageTo, string attachmentsFolder)
        {
            // making copy because in outlook 2013 you can't change the original item
            var copy = MakeCopy(mailObject);
            if (copy != null)
            {
                try
                {
                    // The copy is always wrapped as a MailItem, whatever kind of item the original
                    // was.
                    using (var mailObj = this.WrapMail(copy, MailClass.MailItem))
                    {
                        return StripAndSaveAttachments(mailObj, attachmentsFolder, saveMessageTo);
                    }
                }
                finally
                {
                    // remove copy
                    ComHelper.RunMethodEx(copy, "Delete", false);
                    Marshal.ReleaseComObject(copy);
                }
            }
            return null;
        }

        protected override void OnSendMessageStart(object session)
        {
            this.currentSession = session;
        }

        /// <summary>
        /// Reads and writes mail properties by late-bound calls on the wrapped COM object. Dispose
        /// does nothing, so the COM object's lifetime stays with whoever created the wrapper.
        /// </summary>
        private sealed class MailWrapperPlain : MailAttachmentWrapperPlain, IMailWrapper
        {
            private readonly MailClass _mailClass;

            public MailWrapperPlain(object comObject, MailClass mailClass)
                : base(comObject)
            {
                _mailClass = mailClass;
            }

            public IRecipientsWrapper GetRecipients()
            {
                return new MailRecipientsPlain(ComObject);
            }

            public void Dispose()
            {
            }

            /// <summary>
            /// True only for a MailItem whose ReceivedByName is non-empty; other classes and any
            /// COM error give false.
            /// </summary>
            public bool IsInbound
            {
                get
                {
                    try
                    {
                        switch (this._mailClass)
                        {
                            case WellaBex.MailClass.MailItem:
                                if (!string.IsNullOrEmpty((string)GetProperty(ComObject, "ReceivedByName")))
                                {
                                    return true;
                                }
                                break;
                        }
                    }
                    catch
                    {
                    }
                    return false;
                }
            }

            /// <summary>
            /// Other classes and errors give an empty result. If reading SenderEmailAddress throws,
            /// the name already read is kept.
            /// </summary>
            public EmailRecipientInfo From
            {
                get
                {
                    var result = new EmailRecipientInfo();
                    try
                    {
                        switch (this._mailClass)
                        {
                            case WellaBex.MailClass.MailItem:
                                result.Name = (string)GetProperty(ComObject, "SenderName");
                                result.Email = (string)GetProperty(ComObject, "SenderEmailAddress");
                                break;
                        }
                    }
                    catch
                    {
                    }
                    return result;
                }
            }

            public string Body
            {
                get
                {
                    return SendMailStrategyBase<object>.BodyGet(ComObject);
                }
                set
                {
                    SendMailStrategyBase<object>.BodySet(ComObject, value);
                }
            }

            public DateTime SentOn
            {
                get { return SendMailStrategyBase<object>.SentOn(ComObject); }
            }

            public void SaveTo(string path)
            {
                SendMailStrategyBase<object>.SaveTo(ComObject, path);
            }

            public string Subject
            {
                get
                {
                    return SendMailStrategyBase<object>.SubjectGet(ComObject);
                }
                set
                {
                    SendMailStrategyBase<object>.SubjectSet(ComObject, value);
                }
            }
        }

        /// <summary>
        /// Holds the item's Recipients collection from construction until Dispose releases it once;
        /// a missing collection makes the constructor throw.
        /// </summary>
        private sealed class MailRecipientsPlain : IRecipientsWrapper
        {
            private readonly object _comRecipients;
            private readonly bool _excludeOrganizer;

            public MailRecipientsPlain(object comObject)
            {
                _comRecipients = ComHelper.GetProperty(comObject, "Recipients");
                if (_comRecipients == null)
                {
                    throw new InvalidOperationException("Recipients");
                }
                try
                {
                    // The organizer is excluded when the item's ResponseStatus is Organized; items
                    // without that property fall back to false.
                    _excludeOrganizer = ((int)ComHelper.GetProperty(comObject, "ResponseStatus")) == (int)WellaBex.Integration.Outlook.olResponseStatus.olResponseOrganized;
                }
                catch
                {
                    _excludeOrganizer = false;
                }
            }

            public List<EmailRecipientInfo> CollectRecipients()
            {
                return OutlookWorker.CollectRecipientsFromComRecipients(_excludeOrganizer, _comRecipients, false);
            }

            /// <summary>
            /// Returns true only when the address was added and resolved. A type of 0 leaves
            /// Outlook's default recipient type. Empty addresses and COM errors return false, and
            /// the recipient reference is always released.
            /// </summary>
            public bool Add(String emailAddress, int type)
            {
                object comRecipient = null;
                if (!string.IsNullOrEmpty(emailAddress))
                {
                    try
                    {
                        comRecipient = RunMethod(_comRecipients, "Add", emailAddress);
                        if (comRecipient != null)
                        {
                            if (type != 0)
                                SetProperty(comRecipient, "Type", type);
                            // A recipient that cannot be resolved is logged and deleted, and the
                            // method returns false.
                            if (!(bool)RunMethod(comRecipient, "Resolve"))
                            {
                                GCF.LogService.Log("Cannot resolve recipient '{0}', type {1}", emailAddress, type);
                                RunMethod(comRecipient, "Delete");
                                return false;
                            }
                            return true;
                        }
                    }
                    catch (Exception err)
                    {
                        GCF.LogService.Log(err, "Cannot add recipient '{0}', type {1}", emailAddress, type);
                    }
                    finally
                    {
                        if (comRecipient != null)
                            Marshal.ReleaseComObject(comRecipient);
                    }
                }
                return false;
            }

            public bool Add(EmailRecipientInfo info, int type)
            {
                if (!String.IsNullOrEmpty(info.Email))
                {
                    if (!string.IsNullOrEmpty(info.Name))
                    {
                        // first attempt is to use the name together with the address for resolving the email
                        if (Add(string.Format(CultureInfo.InvariantCulture, "{0} <{1}>",
                            info.Name.Replace("<", "").Replace(">", ""), info.Email), type))
                            return true;
                    }
                    // other options deal only with recipient's email
                    return Add(info.Email, type);
                }
                // An empty address cannot be resolved, so nothing is added.
                return false;
            }

            /// <summary>
            /// True when the collection holds at least one recipient.
            /// </summary>
            public bool HasAny()
            {
                return (int)GetProperty(_comRecipients, "Count") > 0;
            }

            /// <summary>
            /// Returns Outlook's ResolveAll result, which is true only when every recipient
            /// resolved.
            /// </summary>
            public bool ResolveAll()
            {
                return (bool)RunMethod(_comRecipients, "ResolveAll");
            }

            /// <summary>
            /// Guards against releasing the collection twice when Dispose is called again.
            /// </summary>
            private bool disposed;
            public void Dispose()
            {
                if (!disposed)
                {
                    disposed = true;
                    Marshal.ReleaseComObject(_comRecipients);
                }
            }
        }

        /// <summary>
        /// Every item kind gets the same plain wrapper; the mail class only changes how IsInbound
        /// and From behave.
        /// </summary>
        protected override IMailWrapper Wrap(object sourceObject, MailClass mailClass)
        {
            return new MailWrapperPlain(sourceObject, mailClass);
        }

        /// <summary>
        /// The subject is always set, even to null. An HTML body is preferred when allowed and
        /// present; otherwise a non-null plain body is used, and if both are null the body is left
        /// unchanged. Attachments are added last.
        /// </summary>
        protected override void UpdateMailObject(object mailObject, EmailMessageBaseProcessor contact, object sourceComItem, bool allowHtmlBody)
        {
            SetProperty(mailObject, "Subject", contact.Subject);
            if (allowHtmlBody && contact.HtmlBody != null)
            {
                SetProperty(mailObject, "HTMLBody", contact.HtmlBody);
            }
            else if (contact.PlainBody != null)
            {
                SetProperty(mailObject, "Body", contact.PlainBody);
            }
            contact.AddAttachments(mailObject);
        }

        public override IComObjectStrategy LoadComObject(String entryId, String storeId)
        {
            if (this.ns == null)
            {
                // Obtained once and kept in ns, so later loads reuse the same namespace.
                this.ns = this.OutlookApp.GetNamespace("MAPI");
            }
            var explorers = this.OutlookApp.Explorers;
            // the requested item is removed from the selection of every explorer
            for (int i = 1; i <= explorers.Count; i++)
            {
                var explorer = explorers.Item(i);
                var selection = explorer.Selection;
                // Selection is 1-based and shrinks when an item is removed, so it is walked from
                // the end.
                for (var j = selection.Count; j > 0; j--)
                {
                    var selected = selection.Item(j);
                    if ((string)selected.EntryID == entryId)
                    {
                        explorer.RemoveFromSelection(selected);
                    }
                    Marshal.ReleaseComObject(selected);
                }
                Marshal.ReleaseComObject(selection);
                Marshal.ReleaseComObject(explorer);
            }
            Marshal.ReleaseComObject(explorers);
            object item = null;
            dynamic session = ns;
            // The store-specific lookup is tried first, then a lookup by entry ID alone. Lookup
            // errors are swallowed, and null is returned if neither lookup finds the item.
            if (!string.IsNullOrEmpty(storeId))
            {
                try { item = session.GetItemFromID(entryId, storeId); }
                catch { }
            }
            if (item == null)
            {
                try { item = session.GetItemFromID(entryId); }
                catch { }
            }
            if (item == null)
            {
                return null;
            }
            return new MailStrategyPlain(item);
        }

        /// <summary>
        /// Looks in currentSession, so a session must have been recorded before this is called.
        /// </summary>
        protected override object GetOutboxFolder()
        {
            return RunMethod(currentSession, "GetDefaultFolder", WellaBex.Integration.Outlook.olDefaultFolders.olFolderOutbox);
        }

        protected override void DefineSentFolder()
        {
            this.sentFolder = RunMethod(currentSession, "GetDefaultFolder", WellaBex.Integration.Outlook.olDefaultFolders.olFolderSentMail);
        }

        /// <summary>
        /// Only the sent folder and the namespace are handed to Release here; currentSession is
        /// not.
        /// </summary>
        protected override void Dispose(bool isDisposing)
        {
            Release(ref this.sentFolder);
            Release(ref this.ns);
        }

        /// <summary>
        /// No separate connected object is needed, so the mail object is returned unchanged.
        /// </summary>
        protected override object ConnectMailObject(object mailObject)
        {
            return mailObject;
        }
    }
}
