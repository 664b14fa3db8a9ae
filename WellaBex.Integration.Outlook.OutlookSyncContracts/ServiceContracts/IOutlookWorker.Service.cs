/*
 * Defines a duplex, session-bound WCF contract for reading selected mail items and marking them,
 * with the worker reporting events and progress back through IOutlookWorkerCallback.
 */
using System.ServiceModel;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync.ServiceContracts
{
    [ServiceContract(Namespace = "http://tempuri.org",
    SessionMode = SessionMode.Required, CallbackContract = typeof(IOutlookWorkerCallback))]
    public interface IOutlookWorker
    {
        [OperationContract()]
        GetSelectedEmailsResponse[] GetSelectedEmails();
        [OperationContract()]
        GetSelectedEmailsResponse[] GetSelectedEmails2(OutlookItemId[] entryIds, string rootTempFolder, bool separateAttachments);

        /// <summary>
        /// One-way, so the client returns once the message is sent and gets no result or fault from
        /// marking.
        /// </summary>
        [OperationContract(IsOneWay = true)]
        void MarkItems(MarkItemArguments[] args);

        [OperationContract()]
        void OpenConnection();

        [OperationContract()]
        void OpenConnection2(WellaBex.WCF.ClarityConnectionInfo connectionInfo);

        /// <summary>
        /// Ends the session after dispatch, so this must be the last call on the channel.
        /// </summary>
        [OperationContract(IsOneWay = true, IsTerminating = true)]
        void CloseConnectionWorker();
    }
}
