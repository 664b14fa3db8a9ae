using System;
using System.Diagnostics;
using WellaBex;

namespace GCF
{
    /// <summary>
    /// Static face of the notification service: Current is the one the main window or add-in
    /// set (WellaBex.GCF.NotificationService); while none is set, long-running work is written to
    /// the log instead.
    /// </summary>
    public class NotificationService
    {
        protected NotificationService()
        {
        }

        private static INotificationService current;
        private static readonly INotificationService logOnly = new LogNotificationService();

        public static INotificationService Current
        {
            get { return current ?? logOnly; }
            set { current = value; }
        }

        public static IDisposable NotifyLongRunningStatus(string status)
        {
            return Current.NotifyLongRunningStatus(status, null);
        }

        public static IDisposable NotifyLongRunningStatus(string status, object refObject)
        {
            return Current.NotifyLongRunningStatus(status, refObject);
        }

        public static void RegisterObject(ILongRunningStatus statusObject)
        {
            Current.RegisterObject(statusObject);
        }

        /// <summary>
        /// Writes the start and the end (with its duration) of each status to the log.
        /// </summary>
        private sealed class LogNotificationService : INotificationService
        {
            public IDisposable NotifyLongRunningStatus(string status, object refObject)
            {
                var watch = Stopwatch.StartNew();
                LogService.Log("{0}: started", status);
                return ControlFlow.AsDisposable(() => LogService.Log("{0}: done in {1:#,##0}ms", status, watch.Elapsed.TotalMilliseconds));
            }

            public void RegisterObject(ILongRunningStatus statusObject)
            {
                if (statusObject == null)
                    return;
                int percent = 0;
                string state = statusObject.GetCurrentState(ref percent);
                LogService.Log("Long-running work registered: {0} ({1}%)", state, percent);
            }
        }
    }
}
