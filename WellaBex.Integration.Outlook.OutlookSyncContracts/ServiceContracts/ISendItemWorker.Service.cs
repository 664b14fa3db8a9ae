/*
 * Defines a duplex, session-bound WCF contract for showing and sending meeting requests, sending
 * emails and querying the worker's abilities. Failures in the three fault-declaring operations
 * come back as a typed ApplicationFault, while one-way calls report nothing back.
 */
using System;
using System.ServiceModel;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync.ServiceContracts
{
    /// <summary>
    /// ConfigurationName matches this contract to its entry in the WCF configuration, instead of
    /// the interface's full type name.
    /// </summary>
    [ServiceContract(
        ConfigurationName = "WCF.OutlookWorker.ISendItemWorker",
    SessionMode = SessionMode.Required, CallbackContract = typeof(ISendItemWorkerCallback))]
    public interface ISendItemWorker
    {
        [OperationContract()]
        [FaultContract(typeof(WellaBex.WCF.ApplicationFault), Action = "http://vendor.example/IGenericOutlookWorker/GenericFault",
            Name = "ApplicationFault", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
        string DisplayMeetingRequest(MeetingRequest meeting, Boolean autoSave, Boolean modal);

        /// <summary>
        /// The explicit request action means only messages carrying exactly this action are
        /// dispatched to this operation.
        /// </summary>
        [OperationContract(Action = "http://tempuri.org/ISendItemWorker/SendMeetingRequestRequest")]
        [FaultContract(typeof(WellaBex.WCF.ApplicationFault), Action = "http://vendor.example/IGenericOutlookWorker/GenericFault",
            Name = "ApplicationFault", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
        void SendMeetingRequest(MeetingRequest meeting);


        /// <summary>
        /// The two TimeSpan arguments are handed to the worker as waits after a send and after a
        /// failure, and results come back as an array.
        /// </summary>
        [OperationContract()]
        [FaultContract(typeof(WellaBex.WCF.ApplicationFault), Action = "http://vendor.example/IGenericOutlookWorker/GenericFault",
            Name = "ApplicationFault", Namespace = "http://schemas.datacontract.org/2004/07/WellaBex.WCF")]
        SendEmailResponse[] SendEmailContacts(EmailContact[] contacts, TimeSpan waitAfterSend, TimeSpan waitAfterFailure);

        [OperationContract()]
        string GetEmptyEmailHtml();

        [OperationContract()]
        bool NeedsFileBytes();

        /// <summary>
        /// One-way, so the caller does not learn whether delivery succeeded.
        /// </summary>
        [OperationContract(IsOneWay = true)]
        void DeliverNow();


        [OperationContract(IsOneWay = true)]
        void ShowConfigure();

        [OperationContract()]
        AvailableFunctionality GetAvailableFunctionality();

        /// <summary>
        /// Ends the session once dispatched, so no call may follow on this channel.
        /// </summary>
        [OperationContract(IsOneWay = true, IsTerminating = true)]
        void CloseConnection();
    }
}
