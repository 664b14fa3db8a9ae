/*
 * Defines the callback contract the worker uses to push events and progress to the client over the
 * duplex session.
 */
using System.ServiceModel;

namespace WellaBex.Integration.Outlook.OutlookSync.ServiceContracts
{
    [ServiceContract]
    public interface IOutlookWorkerCallback
    {
        [OperationContract(IsOneWay = true,
            IsInitiating = true, IsTerminating = false)]
        void OnOutlookWorkerEvent(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookWorkerEventArgs e);

        /// <summary>
        /// Two-way, unlike the event callback, so the worker waits for the client's
        /// ProgressResponse before it goes on.
        /// </summary>
        [OperationContract()]
        WellaBex.Integration.Outlook.OutlookSync.DataContracts.ProgressResponse OnOutlookProgress(WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookProgressEventArgs e);
    }
}
