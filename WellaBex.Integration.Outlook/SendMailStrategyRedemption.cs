/*
 * Implements the mail-sending strategy on top of the Redemption library. Outlook items are wrapped
 * in SafeMailItem objects and, where a setting allows, reopened as RDO messages through one
 * MapiSessionHelper that Init must connect first. Nested classes adapt Safe and RDO mail,
 * recipient and attachment objects to the integration interfaces, and each of them releases its
 * COM reference on Dispose. Saving clears the printable flag on four named user properties. Saving
 * to an MSG file turns an unsent item into one marked sent with a best-effort sender.
 * UpdateMailObject builds the outgoing item and embeds the HTML body's images as hidden content-ID
 * attachments.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Threading;
using WellaBex.Integration;
using WellaBex.Integration.Outlook;
using WellaBex.Integration.Outlook.MapiInfrastructure;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using GCF;
using Redemption;
using WellaBex.WCF;

namespace WellaBex
{
    /// <summary>
    /// The generic argument makes ISafeMailItem the typed object that ConnectMailObject creates and
    /// that Wrap, ReconnectMailObject and UpdateMailObject receive.
    /// </summary>
    internal class SendMailStrategyRedemption : SendMailStrategyBase<ISafeMailItem>
    {
        /// <summary>
        /// One MAPI session shared by every RDO lookup and MSG-file conversion here and by each
        /// MailWrapperRedemption created in Wrap. Init connects it and Dispose disposes it.
        /// </summary>
        private readonly MapiSessionHelper session = new MapiSessionHelper();
        /// <summary>
        /// Null until EnableLoadRdoObjects first reads the setting; after that it caches the result
        /// for the lifetime of the instance.
        /// </summary>
        private bool? enableLoadRdoObjects;

        /// <summary>
        /// Entry ID of the default Sent Mail folder, filled by DefineSentFolder; while it is empty,
        /// ConnectMailObject leaves the item's property untouched.
        /// </summary>
        private string moveToSentFolder;

        public override string[] StripAttachmentsAndSave(object mailObject, string saveMessageTo, string attachmentsFolder)
        {
            // The item is first written to saveMessageTo. That file is then opened as an RDO
            // message and the safe item's content is copied in, so StripAndSaveAttachments
            // receives an RDO wrapper over the file-backed copy.
            ISafeMailItem safeMail = ConnectMailObject(mailObject);
            safeMail.SaveAs(saveMessageTo, Type.Missing);
            var rdoMail = session.Session.CreateMessageFromMsgFile(saveMessageTo, rdoItemType.olMailItem, rdoMsgFileFormat.mffDefault);
            safeMail.CopyTo(rdoMail);
            // The safe wrapper is no longer needed once its content is copied. The RDO message
            // belongs to the wrapper below and is released when the using block ends.
            Marshal.ReleaseComObject(safeMail);

            using (var rdoWrapper = new RdoMailWrapper(false, rdoMail))
            {
                return StripAndSaveAttachments(rdoWrapper, attachmentsFolder, saveMessageTo);
            }
        }

        public override IComObjectStrategy LoadComObject(string entryId, string storeId)
        {
            // When RDO loading is turned off by the setting, or when the lookup by entry ID
            // throws, the caller gets null instead of an exception.
            if (EnableLoadRdoObjects)
            {
                RDOMail rdoMail = null;
                try
                {
                    rdoMail = session.Session.GetMessageFromID(entryId, Type.Missing);
                }
                catch
                {
                }
                // The returned strategy owns rdoMail and releases it in its Dispose.
                return rdoMail != null ? new RdoMailStrategy(rdoMail) : null;
            }

            return null;
        }

        /// <summary>
        /// Adapts an RDO recipient collection. It owns the collection reference, which the first
        /// Dispose releases, and passes the exclude-organizer flag to the shared recipient
        /// collector.
        /// </summary>
        private sealed class RdoRecipients : IRecipientsWrapper
        {
            public RdoRecipients(bool excludeOrganizer, RDORecipients recipients)
            {
                _recipients = recipients;
                _excludeOrganizer = excludeOrganizer;
            }

            public bool Add(String emailAddress, Int32 type)
            {
                return Add(emailAddress, null, type);
            }

            private bool Add(String emailAddress, String name, Int32 type)
            {
                var addRecipientSuccess = false;
                RDORecipient recipient = null;
                try
                {
                    // addding recipient forcing type==0 raises exception
                    recipient = _recipients.AddEx(
                        String.IsNullOrEmpty(name) ? emailAddress : name,
                        emailAddress,
                        "SMTP",
                        type == 0 ? Type.Missing : type);
                    // The recipient is released here and the reference cleared, so finally only
                    // releases it when an exception interrupted this block.
                    if (recipient != null)
                    {
                        if (recipient.Resolved)
                        {
                            addRecipientSuccess = true;
                        }
                        else
                        {
                            LogService.Log("Unable to resolve SafeRecipient '{0}', type {1}",
                                emailAddress, type);
                            recipient.Delete();
                        }
                        Marshal.ReleaseComObject(recipient);
                        recipient = null;
                    }
                }
                catch (Exception ex)
                {
                    LogService.Log(ex, "Unable to add SafeRecipient '{0}', type {1}",
                        emailAddress, type);
                }
                finally
                {
                    if (recipient != null)
                    {
                        Marshal.ReleaseComObject(recipient);
                    }
                }
                return addRecipientSuccess;
            }

            public bool Add(EmailRecipientInfo info, int type)
            {
                // Uses the info's Name as display name, falling back to Email when Name is empty.
                return Add(info.Email, info.Name, type);
            }

            public bool HasAny()
            {
                return _recipients.Count > 0;
            }

            public bool ResolveAll()
            {
                // Both optional arguments are passed as missing, and the library's result is
                // returned unchanged.
                return _recipients.ResolveAll(Type.Missing, Type.Missing);
            }

            private bool disposed;
            private readonly RDORecipients _recipients;
            private readonly bool _excludeOrganizer;

            public void Dispose()
            {
                // The disposed flag makes a repeated Dispose release the collection only once.
                if (!disposed)
                {
                    disposed = true;
                    Marshal.ReleaseComObject(_recipients);
                }
            }

            public List<EmailRecipientInfo> CollectRecipients()
            {
                // Delegates to OutlookWorker with the organizer flag given at construction.
                return OutlookWorker.CollectRecipientsFromComRecipients(_excludeOrganizer, _recipients, true);
            }
        }

        /// <summary>
        /// Strategy over an RDO message loaded by entry ID. Save first clears the printable flag on
        /// the tracked user properties and then saves; Dispose releases the message.
        /// </summary>
        private sealed class RdoMailStrategy : IComObjectStrategy
        {
            public void Save()
            {
                RdoUpdatePropertiesBeforeSave(_mail);
                _mail.Save();
            }

            public object ComObject
            {
                get { return _mail; }
            }

            public RdoMailStrategy(RDOMail mail)
            {
                _mail = mail;
            }

            public void Dispose()
            {
                Marshal.ReleaseComObject(_mail);
            }

            private readonly RDOMail _mail;
        }

        /// <summary>
        /// Exposes an RDO message both as a mail wrapper and as an attachment source.
        /// StripAttachmentsAndSave uses it for the file-backed copy, and it owns the message
        /// reference that Dispose releases.
        /// </summary>
        private sealed class RdoMailWrapper : IMailWrapper, IAttachmentWrapper
        {
            public RdoMailWrapper(bool excludeOrganizer, RDOMail mail)
            {
                _excludeOrganizer = excludeOrganizer;
                _mail = mail;
            }

            public void SaveTo(string path)
            {
                _mail.SaveAs(path, Type.Missing);
            }

            public String Subject
            {
                get { return _mail.Subject; }
                set { _mail.Subject = value; }
            }

            public DateTime SentOn
            {
                get { return _mail.SentOn; }
            }

            public String Body
            {
                get { return _mail.Body; }
                set { _mail.Body = value; }
            }

            public bool IsInbound
            {
                // An item counts as inbound whenever it records a receiver name.
                get { return !String.IsNullOrEmpty(_mail.ReceivedByName); }
            }

            public EmailRecipientInfo From
            {
                get
                {
                    // Starts from the sender address and name stored on the message, then replaces
                    // the address with the sender entry's SMTP address when that can be read. The
                    // inner catch keeps the stored address if the entry fails, and the outer catch
                    // returns whatever was filled so far.
                    var result = new EmailRecipientInfo();
                    try
                    {
                        result.Email = _mail.SenderEmailAddress;
                        result.Name = _mail.SenderName;
                        try
                        {
                            var ae = _mail.Sender;
                            result.Email = ae.SMTPAddress;
                            Marshal.ReleaseComObject(ae);
                        }
                        catch
                        {
                        }
                    }
                    catch
                    {
                    }

                    return result;
                }
            }

            public IRecipientsWrapper GetRecipients()
            {
                // The recipient wrapper takes ownership of the collection reference returned here.
                return new RdoRecipients(_excludeOrganizer, _mail.Recipients);
            }

            public IAttachment[] GetAttachments()
            {
                var rdoAttachments = _mail.Attachments;
                var attachments = new List<IAttachment>();
                // RDO collections are indexed from 1 to Count, and each AttachmentRdo takes
                // ownership of its attachment reference.
                for (var i = 1; i <= rdoAttachments.Count; i++)
                {
                    var a = rdoAttachments[i];
                    attachments.Add(new AttachmentRdo(a));
                }
                Marshal.ReleaseComObject(_mail.Attachments);
                return attachments.ToArray();
            }

            public void Dispose()
            {
                Marshal.ReleaseComObject(_mail);
            }

            private readonly RDOMail _mail;
            private readonly bool _excludeOrganizer;
        }
        
        private sealed class AttachmentRdo : IAttachment
        {
            public AttachmentRdo(IRDOAttachment attachment)
            {
                _a = attachment;
            }

            /// <summary>
            /// An attachment is inline when it carries a content ID, the identifier an HTML body
            /// uses in cid: references.
            /// </summary>
            public bool IsInline
            {
                get { return !String.IsNullOrEmpty(_a.ContentID); }
            }

            public String FileName
            {
                get { return _a.FileName; }
            }

            public void SaveTo(String filePath)
            {
                _a.SaveAsFile(filePath);
            }

            public void Delete()
            {
                _a.Delete();
            }

            public void Dispose()
            {
                Marshal.ReleaseComObject(_a);
            }

            private readonly IRDOAttachment _a;
        }

        private sealed class AttachmentRedemption : IAttachment
        {
            private const int PR_ATTACH_CONTENT_ID_A = 0x3712001E;

            public AttachmentRedemption(Attachment attachment)
            {
                _a = attachment;
            }

            public bool IsInline
            {
                // Reads the content-ID property through the Redemption property indexer; a missing
                // or non-string value counts as not inline.
                get { return !String.IsNullOrEmpty(_a[PR_ATTACH_CONTENT_ID_A] as String); }
            }

            public String FileName
            {
                get { return _a.FileName; }
            }

            public void SaveTo(String filePath)
            {
                _a.SaveAsFile(filePath);
            }

            public void Delete()
            {
                _a.Delete();
            }

            public void Dispose()
            {
                Marshal.ReleaseComObject(_a);
            }

            private readonly Attachment _a;
        }

        /// <summary>
        /// Same contract as RdoRecipients, but over a Redemption safe recipient collection, whose
        /// ResolveAll takes no arguments.
        /// </summary>
        private sealed class SafeRecipients : IRecipientsWrapper
        {
            public SafeRecipients(bool excludeOrganizer, ISafeRecipients recipients)
            {
                _recipients = recipients;
                _excludeOrganizer = excludeOrganizer;
            }

            public List<EmailRecipientInfo> CollectRecipients()
            {
                return OutlookWorker.CollectRecipientsFromComRecipients(_excludeOrganizer, _recipients, true);
            }

            public bool Add(String emailAddress, Int32 type)
            {
                return Add(emailAddress, null, type);
            }

            private bool Add(String emailAddress, String name, Int32 type)
            {
                var addRecipientSuccess = false;
                SafeRecipient recipient = null;
                try
                {
                    // addding recipient forcing type==0 raises exception
                    recipient = _recipients.AddEx(
                        String.IsNullOrEmpty(name) ? emailAddress : name,
                        emailAddress,
                        "SMTP",
                        type == 0 ? Type.Missing : type);
                    // An unresolved recipient is deleted again, so the call reports false without
                    // leaving a half-added entry on the item.
                    if (recipient != null)
                    {
                        if (recipient.Resolved)
                        {
                            addRecipientSuccess = true;
                        }
                        else
                        {
                            LogService.Log("Unable to resolve SafeRecipient '{0}', type {1}",
                                emailAddress, type);
                            recipient.Delete();
                        }
                        Marshal.ReleaseComObject(recipient);
                        recipient = null;
                    }
                }
                catch (Exception ex)
                {
                    LogService.Log(ex, "Unable to add SafeRecipient '{0}', type {1}",
                        emailAddress, type);
                }
                finally
                {
                    if (recipient != null)
                    {
                        Marshal.ReleaseComObject(recipient);
                    }
                }
                return addRecipientSuccess;
            }

            public bool Add(EmailRecipientInfo info, int type)
            {
                return Add(info.Email, info.Name, type);
            }

            public bool HasAny()
            {
                return _recipients.Count > 0;
            }

            public bool ResolveAll()
            {
                return _recipients.ResolveAll();
            }

            private bool disposed;
            private readonly ISafeRecipients _recipients;
            private readonly bool _excludeOrganizer;

            public void Dispose()
            {
                if (!disposed)
                {
                    disposed = true;
                    Marshal.ReleaseComObject(_recipients);
                }
            }
        }

        /// <summary>
        /// Exposes a safe mail item to the base strategy. Subject and sent time go through the
        /// underlying Outlook item via helpers, while body, sender and recipients use the safe
        /// wrapper. SaveTo can rewrite an unsent item as a sent MSG file.
        /// </summary>
        private class MailWrapperRedemption : IMailWrapper, IAttachmentWrapper
        {
            /// <summary>
            /// Save format used both by the first SaveAs and by the RDO re-save, so the second
            /// write replaces the first file in the same format.
            /// </summary>
            const int olMSG = 3;
            /// <summary>
            /// Bit in PR_MESSAGE_FLAGS that SaveTo tests with a mask. For example, flags 0x09 &amp;
            /// 0x08 equals 0x08, so that item is treated as unsent.
            /// </summary>
            private const UInt32 MSGFLAG_UNSENT = 0x00000008;
            private const Int32 PR_MESSAGE_FLAGS = 0x0E070003;
            const Int32 PR_EMS_AB_KM_SERVER = -2146631649;
            const Int32 PR_SENDER_NAME_A = 0x0C1A001E;
            const Int32 PR_SENDER_EMAIL_ADDRESS_A = 0x0C1F001E;
            /// <summary>
            /// Recipient type that SaveTo looks for when the sender address has to be taken from
            /// the recipient list.
            /// </summary>
            const Int32 RecipientTypeOriginator = 0;

            private readonly ISafeMailItem safeItem;
            private readonly MapiSessionHelper session;

            public MailWrapperRedemption(ISafeMailItem item, MapiSessionHelper session)
            {
                this.safeItem = item;
                this.session = session;
            }

            public IAttachment[] GetAttachments()
            {
                var rdoattachments = safeItem.Attachments;
                var attachments = new List<IAttachment>();
                for (var i = 1; i <= rdoattachments.Count; i++)
                {
                    var a = rdoattachments[i];
                    attachments.Add(new AttachmentRedemption(a));
                }
                Marshal.ReleaseComObject(safeItem.Attachments);
                return attachments.ToArray();
            }

            public IRecipientsWrapper GetRecipients()
            {
                return new SafeRecipients(false, safeItem.Recipients);
            }

            public bool IsInbound
            {
                get
                {
                    return !String.IsNullOrEmpty(safeItem.ReceivedByName);
                }
            }

            public EmailRecipientInfo From
            {
                get
                {
                    // Same fallback as RdoMailWrapper.From: stored sender values first, then the
                    // sender entry's SMTP address if it can be read, and partial results on
                    // failure.
                    var result = new EmailRecipientInfo();
                    try
                    {
                        result.Email = safeItem.SenderEmailAddress;
                        result.Name = safeItem.SenderName;
                        try
                        {
                            var ae = safeItem.Sender;
                            result.Email = ae.SMTPAddress;
                            Marshal.ReleaseComObject(ae);
                        }
                        catch
                        {
                        }
                    }
                    catch
                    {
                    }

                    return result;
                }
            }

            /// <summary>
            /// The Outlook object behind the safe wrapper, handed to the Subject and SentOn
            /// helpers.
            /// </summary>
            private object comItem { get { return safeItem.Item; } }

            public String Subject
            {
                get { return SubjectGet(comItem); }
                set { SubjectSet(comItem, value); }
            }

            public String Body
            {
                get { return safeItem.Body; }
                set { safeItem.Body = value; }
            }

            public DateTime SentOn
            {
                get { return SendMailStrategyRedemption.SentOn(comItem); }
            }

            public void Dispose()
            {
                Marshal.ReleaseComObject(safeItem);
            }

            /// <summary>
            /// Writes the item as an MSG file. If the item is still flagged unsent, the file is
            /// reopened as an RDO message, filled from the live item, marked sent with a
            /// best-effort sender, and saved over the same path. Any failure in that second stage
            /// is logged and leaves the first file as written.
            /// </summary>
            public void SaveTo(string path)
            {
                safeItem.SaveAs(path, olMSG);
                try // marking sent message sent
                {
                    var flags = safeItem[PR_MESSAGE_FLAGS];
                    var lflags = (Int32) flags;
                    if ((lflags & MSGFLAG_UNSENT) == MSGFLAG_UNSENT)
                    {
                        // convert to MSG
                        var rdo = session.Session.CreateMessageFromMsgFile(path,
                            rdoItemType.olMailItem, rdoMsgFileFormat.mffDefault);
                        safeItem.CopyTo(rdo);
                        // When the copied message has no HTML body, the Outlook item's HTMLBody is
                        // used if it has one, otherwise the plain body.
                        if (string.IsNullOrEmpty(rdo.HTMLBody))
                        {
                            var html = ComHelper.GetProperty(safeItem.Item, "HTMLBody") as string;
                            if (!string.IsNullOrEmpty(html))
                            {
                                rdo.HTMLBody = html;
                            }
                            else
                            {
                                rdo.Body = safeItem.Body;
                            }
                        }
                        // Marks the copy sent and stamps SentOn with the local time of this save.
                        rdo.Sent = true;
                        rdo.SentOn = DateTime.Now;

                        var senderEmail = (string) null;
                        var senderName = (string) null;
                        // Sender lookup starts with the sender entry's SMTP address, or else its
                        // raw Address. Each later step runs only while the address is still
                        // invalid, and the account and registry steps also need the name to be
                        // empty.
                        var sender = safeItem.Sender;
                        if (sender != null)
                        {
                            senderEmail = sender.SMTPAddress;
                            if (string.IsNullOrEmpty(senderEmail))
                            {
                                senderEmail = sender.Address;
                            }
                            senderName = sender.Name;
                            Marshal.ReleaseComObject(sender);
                        }
                        // Falls back to the item's stored sender address, and to the
                        // PR_EMS_AB_KM_SERVER property when that is empty.
                        if (!IsValidEmailAddress(senderEmail))
                        {
                            senderEmail = safeItem.SenderEmailAddress;
                            if (string.IsNullOrEmpty(senderEmail))
                            {
                                senderEmail = safeItem[PR_EMS_AB_KM_SERVER] as string;
                            }
                        }
                        if (!IsValidEmailAddress(senderEmail))
                        {
                            try
                            {
                                // well, no luck; resolve sender name from the originator recipient
                                var recips = safeItem.Recipients;
                                // Stops at the first originator recipient whose SMTP address or
                                // raw address is valid; the name is taken only together with a
                                // valid address. Any error is logged and keeps the values found so
                                // far.
                                for (var ir = 1; ir <= recips.Count && !IsValidEmailAddress(senderEmail); ir++)
                                {
                                    var recip = recips[ir];
                                    if (recip.Type == RecipientTypeOriginator)
                                    {
                                        var ae = recip.AddressEntry;
                                        senderEmail = ae.SMTPAddress;
                                        if (!IsValidEmailAddress(senderEmail))
                                        {
                                            senderEmail = ae.Address;
                                        }
                                        if (IsValidEmailAddress(senderEmail))
                                        {
                                            senderName = recip.Name;
                                        }
                                        Marshal.ReleaseComObject(ae);
                                    }
                                    Marshal.ReleaseComObject(recip);
                                }
                                Marshal.ReleaseComObject(recips);
                            }
                            catch (Exception ex)
                            {
                                LogService.Log(ex, "Trying to resolve sender's email address");
                            }
                        }
                        // Reached only when the name is empty and the address is invalid; the send
                        // account's SMTP address and user name then overwrite both values.
                        if (String.IsNullOrEmpty(senderName) && !IsValidEmailAddress(senderEmail))
                        {
                            // the last chance is to get SMTP address and username from smtp account connection
                            object smtpAccount = null;
                            try
                            {
                                var objSafeItem = safeItem.Item;
                                smtpAccount = GetProperty(objSafeItem, "SendUsingAccount");
                                if (smtpAccount != null)
                                {
                                    senderEmail = GetProperty(smtpAccount, "SmtpAddress") as string;
                                    senderName = GetProperty(smtpAccount, "UserName") as string;
                                }
                            }
                            catch
                            {
                            }
                            Release(ref smtpAccount);
                        }
                        // did not find real smtp address; nor UserName for the smtp connection
                        // use the server connection info from the registry
                        if (String.IsNullOrEmpty(senderName) && !IsValidEmailAddress(senderEmail))
                        {
                            // Each registry value is used only when it is non-empty, so a partial
                            // entry keeps the other value from the earlier steps.
                            var connectionInfo = ClarityConnectionInfo.FromRegistry();
                            if (connectionInfo != null)
                            {
                                if (!String.IsNullOrEmpty(connectionInfo.UserName))
                                {
                                    senderName = connectionInfo.UserName;
                                }
                                if (!String.IsNullOrEmpty(connectionInfo.UserEmail))
                                {
                                    senderEmail = connectionInfo.UserEmail;
                                }
                            }
                        }
                        // do not leave the sendername empty
                        if (String.IsNullOrEmpty(senderName) && !IsValidEmailAddress(senderEmail))
                        {
                            // Placeholder used when every source failed, so the name written below
                            // is never empty.
                            senderName = "(not available)";
                        }

                        if (!IsValidEmailAddress(senderEmail))
                        {
                            senderEmail = senderName;
                        }
                        rdo[PR_SENDER_EMAIL_ADDRESS_A] = senderEmail;
                        if (string.IsNullOrEmpty(senderName))
                        {
                            senderName = senderEmail;
                        }
                        rdo[PR_SENDER_NAME_A] = senderName;
                        // Overwrites the file written at the top of SaveTo with the sent-marked
                        // copy.
                        rdo.SaveAs(path, olMSG);
                        Marshal.ReleaseComObject(rdo);
                    }
                }
                catch (Exception ex) // item has been saved, just could be not sent flagged correctly
                {
                    LogService.Log(ex, "Unable to make item as Sent");
                }
            }
        }

        /// <summary>
        /// An RDO message is updated and saved directly. Any other item is saved by the base
        /// strategy and then reopened through the MAPI session, if RDO loading is enabled and the
        /// item has an entry ID. That lookup clears the printable flag on the tracked user
        /// properties and saves again only when a flag changed.
        /// </summary>
        public override void Save(object comItem)
        {
            LogService.Log("SendMailStrategyRedemption::Save: comItem.Saved={0}", ComHelper.GetProperty(comItem, "Saved"));
            var iRDO = comItem as IRDOMail;
            if (iRDO != null)
            {
                RdoUpdatePropertiesBeforeSave(iRDO);
                iRDO.Save();
            }
            else
            {
                base.Save(comItem);
                if (EnableLoadRdoObjects)
                {
                    var update = false;
                    var entryid = (string)ComHelper.GetProperty(comItem, "EntryID");
                    if (!string.IsNullOrEmpty(entryid))
                    {
                        // Up to three attempts. An exception while updating or saving is logged,
                        // followed by a 500 ms pause and a new lookup; success ends the loop, and
                        // a null lookup moves straight to the next attempt. An exception from
                        // GetMessageFromID itself is not caught here.
                        for (var i = 0; i < 3; i++)
                        {
                            var rdoItem = session.Session.GetMessageFromID(entryid, Type.Missing);
                            if (rdoItem != null)
                            {
                                try
                                {
                                    update = RdoUpdatePropertiesBeforeSave(rdoItem);
                                    if (update)
                                    {
                                        rdoItem.Save();
                                    }
                                    break;
                                }
                                catch (Exception ex)
                                {
                                    LogService.Log(ex, "");
                                    Thread.Sleep(500);
                                }
                                finally
                                {
                                    // Each attempt's message reference is released, whether that
                                    // attempt succeeded or failed.
                                    Marshal.ReleaseComObject(rdoItem);
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Walks the user properties from index 1 and clears Printable on the four named ones. It
        /// returns true when at least one changed: WellaBexID printable with the rest already
        /// hidden gives true. A null collection or no needed change gives false, and only Save's
        /// retry loop acts on the result.
        /// </summary>
        private static bool RdoUpdatePropertiesBeforeSave(IRDOMail rdoItem)
        {
            var rdoProperties = rdoItem.UserProperties;
            if (rdoProperties != null)
            {
                var update = false;
                for (var i = 1; i <= rdoProperties.Count; i++)
                {
                    var prop = rdoProperties[i];
                    switch (prop.Name)
                    {
                        case "WellaBexID":
                        case "WELLABEXGUID":
                        case "CREATEDBYWELLABEX":
                        case "WellaBexEntryID":
                            if (prop.Printable)
                            {
                                prop.Printable = false;
                                update = true;
                            }
                            break;
                    }
                    Marshal.ReleaseComObject(prop);
                }
                Marshal.ReleaseComObject(rdoProperties);
                return update;
            }
            return false;
        }

        public bool EnableLoadRdoObjects
        {
            get
            {
                if (!enableLoadRdoObjects.HasValue)
                {
                    // Read once per instance from the OutlookSync section; a missing setting
                    // counts as enabled.
                    enableLoadRdoObjects = GCF.Settings.GetSettingBool("OutlookSync", "EnableLoadRdoObjects") ?? true;
                }
                return enableLoadRdoObjects.Value;
            }
        }

        protected override IMailWrapper Wrap(ISafeMailItem sourceObject, MailClass mailClass)
        {
            // Each wrapper shares this strategy's session, which its SaveTo needs for the MSG
            // conversion.
            return new MailWrapperRedemption(sourceObject, session);
        }

        public override void Init(object mapiSession)
        {
            // Must run before any member that uses session.Session, such as LoadComObject, the RDO
            // path of Save or StripAttachmentsAndSave.
            session.Init(mapiSession);
        }

        protected override void DefineSentFolder()
        {
            // Only the entry ID is kept; the folder object is released at once.
            var sent = session.GetDefaultFolder(rdoDefaultFolders.olFolderSentMail);
            moveToSentFolder = sent.EntryID;
            Marshal.ReleaseComObject(sent);
        }

        protected override object GetOutboxFolder()
        {
            // Returns the folder object without releasing it, so the caller owns that reference.
            return session.GetDefaultFolder(rdoDefaultFolders.olFolderOutbox);
        }

        protected override void Dispose(bool isDisposing)
        {
            // The session is disposed before the base class runs its own disposal.
            session.Dispose();
            base.Dispose(isDisposing);
        }

        protected override void ReconnectMailObject(ref ISafeMailItem typedObject, object mailObject)
        {
            // Points the existing safe wrapper at a new Outlook object instead of creating another
            // wrapper.
            typedObject.Item = mailObject;
        }

        protected override ISafeMailItem ConnectMailObject(object mailObject)
        {
            // The Redemption object comes from RedemptionLoader. Once DefineSentFolder has stored
            // the Sent folder entry ID, that ID is written to property 0x0E0A0102 on each new
            // item.
            var item = RedemptionLoader.new_SafeMailItem();
            item.Item = mailObject;
            if (!String.IsNullOrEmpty(moveToSentFolder))
            {
                item[0x0E0A0102] = moveToSentFolder;
            }
            return item;
        }

        /// <summary>
        /// Applies subject and attachments from the processor. The HTML body is used if allowed and
        /// present, otherwise the plain body if present; with neither, the body is left as it was.
        /// </summary>
        protected override void UpdateMailObject(ISafeMailItem safeMail, EmailMessageBaseProcessor contact, object comItem, bool allowHtmlBody)
        {
            SubjectSet(comItem, contact.Subject);
            contact.AddAttachments(safeMail);
            var body = allowHtmlBody ? contact.HtmlBody : null;
            if (!string.IsNullOrEmpty(body))
            {
                // Embeds body images as attachments marked with content IDs, so the HTML can refer
                // to them by cid: instead of by file paths.
                if (contact.Images != null && contact.Images.Any())
                {
                    var attachments = safeMail.Attachments;
                    var ind = 0;
                    foreach (var image in contact.Images)
                    {
                        string fname = null;
                        var fileOrShare = false;
                        // An absolute file URI gives its local path and counts as a file or share
                        // only when it is UNC. An absolute URI of another scheme leaves fname
                        // null, so the image is skipped. A string that is not an absolute URI is
                        // used as given and counts as a file or share.
                        if (!String.IsNullOrEmpty(image.FileName))
                        {
                            Uri furi;
                            if(Uri.TryCreate(image.FileName, UriKind.Absolute, out furi))
                            {
                                if (furi.IsFile)
                                {
                                    fname = furi.LocalPath;
                                    fileOrShare = furi.IsUnc;
                                }
                            }
                            else
                            {
                                fname = image.FileName;
                                fileOrShare = true;
                            }
                        }
                        if(!String.IsNullOrEmpty(fname))
                        {
                            const int PR_ATTACH_CONTENT_ID_A = 0x3712001E;
                            const int PR_ATTACH_MIME_TAG_A = 0x370E001E;
                            const int PR_ATTACH_FLAGS = 0x37140003;
                            const int PR_ATTACHMENT_HIDDEN = 0x7FFE000B;
                            const int PR_ATTACHMENT_FLAGS = 0x7FFD0003;
                            // The index counts every image, skipped ones included, so the third
                            // image always gets embedded-2. The MIME type comes from the
                            // extension, so C:\img\logo.png gives image/png.
                            var inbodyid = String.Format("embedded-{0}", ind);
                            var mimetype = String.Format("image/{0}", new FileInfo(fname).Extension.Substring(1));
                            Attachment a = null;
                            foreach (var fi in FileDataProcessor.GetFiles(new[] { image }))
                            {
                                // Each attachment gets the MIME type and content ID and is marked
                                // hidden, then its reference is released at once; the body's cid:
                                // link is what ties the HTML to it.
                                a = attachments.Add(fi.FullName, Type.Missing, Type.Missing, Type.Missing);
                                a[PR_ATTACH_MIME_TAG_A] = mimetype;
                                a[PR_ATTACH_CONTENT_ID_A] = inbodyid;
                                a[PR_ATTACHMENT_FLAGS] = 8;
                                a[PR_ATTACHMENT_HIDDEN] = true;
                                a[PR_ATTACH_FLAGS] = 4; // ATT_MHTML_REF
                                Marshal.ReleaseComObject(a);
                                a = null;
                                // References to this file in the body are replaced by
                                // cid:embedded-N, so the HTML points at the attachment instead of
                                // the file.
                                if (fileOrShare || fname.Contains(Path.DirectorySeparatorChar) || fname.Contains("://") || fname.StartsWith("file:///"))
                                {
                                    body = FileServices.ReplaceFileUrls(body, fname, String.Format("cid:{0}", inbodyid));
                                }
                            }
                        }
                        ind++;
                    }
                    Marshal.ReleaseComObject(attachments);
                }
                // The HTML body, including any cid: replacements, is set by late binding on the
                // Outlook item.
                ComHelper.SetProperty(comItem, "HTMLBody", body);
            }
            else if (!string.IsNullOrEmpty(contact.PlainBody))
            {
                // Plain text is used only when there is no HTML to apply, either because HTML is
                // not allowed or because the processor has none.
                SetProperty(comItem, "Body", contact.PlainBody);
            }
        }
    }
}
