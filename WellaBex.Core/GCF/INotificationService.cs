using System;
using WellaBex;

namespace GCF
{
    /// <summary>
    /// Shows the user that long work is going on; the main window or the add-in sets itself as
    /// WellaBex.GCF.NotificationService.
    /// </summary>
    public interface INotificationService
    {
        /// <summary>
        /// Shows the status until the returned object is disposed.
        /// </summary>
        IDisposable NotifyLongRunningStatus(string status, object refObject);
        void RegisterObject(ILongRunningStatus statusObject);
    }
}
