/*
 * Declares a disposable factory that supplies both the send-item worker and the Outlook worker
 * simplex contracts.
 */
using System;
using WellaBex.Integration.Outlook.OutlookSync.ServiceContracts;

namespace WellaBex.Integration.Outlook.OutlookSync
{
    public interface IOutlookWorkerFactory : IDisposable
    {
        ISendItemWorkerSimplex SendItemWorker();
        IOutlookWorkerSimplex OutlookWorker();
    }
}
