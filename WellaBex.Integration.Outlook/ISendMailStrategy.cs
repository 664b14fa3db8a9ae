/*
 * Sets the contract for sending mail through Outlook and for wrapping, stripping, saving or
 * loading its items. Callers pass untyped COM objects (application, session, items) and get back
 * typed wrappers, paths, or one SendEmailResponse per sent message. The enums beside it give the
 * integer codes used with those objects.
 */
using System;
using System.ServiceModel;
using WellaBex.Integration.Outlook;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using WellaBex.Integration.Outlook.OutlookSync.ServiceContracts;
using WellaBex.Integration.Outlook.ComImport;

namespace WellaBex
{
    /// <summary>
    /// Tells WrapMail which kind of item the COM object holds.
    /// </summary>
    public enum MailClass
    {
        MailItem = 0,
        MeetingRequest = 1,
        TaskRequest = 2
    }

    public interface ISendMailStrategy : IDisposable
    {
        SendEmailResponse[] SendMessages(SendEmailSettings overrideSettings, object outlookApp, object session,
            EmailContact[] contacts,
            TimeSpan waitAfterSend, TimeSpan waitAfterFailure,
            IOutlookWorkerCallback cb);

        IMailWrapper WrapMail(object comObject, MailClass mailClass);

        string[] StripAttachmentsAndSave(object mailObject, string saveMessageTo, string attachmentsFolder);

        void Init(object mapiSession);

        object OutlookApp { get; set; }

        void Save(object comObject);

        IComObjectStrategy LoadComObject(string entryId, string storeId);
    }

    /// <summary>
    /// These values can be compared with the integer MeetingStatus that _AppointmentItem returns.
    /// </summary>
    enum olMeetingStatus
    {
        olMeeting = 1,
        olMeetingCanceled = 5,
        olMeetingReceived = 3,
        olMeetingReceivedAndCanceled = 7,
        olNonMeeting = 0
    }

    /// <summary>
    /// The appointment, contact and task values are the same as MapiItemType's.
    /// </summary>
    enum olItemType
    {
        olMailItem = 0,
        olAppointmentItem = 1,
        olContactItem = 2,
        olTaskItem = 3,
        olJournalItem = 4,
        olNoteItem = 5
    }
}
