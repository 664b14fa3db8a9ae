using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Windows.Forms;
using WellaBex;
using WellaBex.Services;

namespace GCF
{
    /// <summary>
    /// Static face of the program's log: every call goes to the ILogService of the service map
    /// (WellaBex.Services.DefaultLogService unless a program registers its own). Initialize(chapter)
    /// opens the log file named by the registered IApplicationInfo. The Show* calls log and, when
    /// the program has a window open, also show the message to the user.
    /// </summary>
    public class LogService
    {
        protected LogService()
        {
        }

        private static readonly object initLock = new object();
        private static bool initialized;

        private static ILogService Service
        {
            get { return ServiceMap.GetCachedService<ILogService>(); }
        }

        /// <summary>
        /// Opens the log file and reads TraceLevel/EnableInstrumentation from the settings
        /// chapter; only the first call in a process does it.
        /// </summary>
        public static void Initialize(string settingsChapter)
        {
            lock (initLock)
            {
                if (initialized)
                {
                    Service.Log("Log already initialized; chapter {0} ignored", settingsChapter);
                    return;
                }
                Service.Initialize(settingsChapter);
                initialized = true;
            }
        }

        public static TraceLevel TraceLevel
        {
            get { return Service.TraceLevel; }
            set { Service.TraceLevel = value; }
        }

        public static bool EnableInstrumentation
        {
            get { return Service.EnableInstrumentation; }
            set { Service.EnableInstrumentation = value; }
        }

        public static void Log(Exception ex)
        {
            Service.Log(ex, (string)null);
        }

        public static void Log(Exception ex, string description)
        {
            Service.Log(ex, description);
        }

        public static void Log(Exception ex, string format, params object[] args)
        {
            Service.Log(ex, format, args);
        }

        public static void Log(string format, params object[] args)
        {
            Service.Log(format, args);
        }

        public static void LogStartLine(string format, params object[] args)
        {
            Service.LogStartLine(format, args);
        }

        public static void LogInformation(string format, params object[] args)
        {
            Service.LogInformation(format, args);
        }

        public static void LogVerbose(string format, params object[] args)
        {
            Service.LogVerbose(format, args);
        }

        public static void LogWarningOnce(string description)
        {
            Service.LogWarningOnce(description);
        }

        public static string Format(string formatMask, params object[] args)
        {
            return Service.Format(formatMask, args);
        }

        public static void Notify(Exception ex, string status)
        {
            Service.Notify(ex, status);
        }

        public static void ShowException(string errorMessage)
        {
            Service.ShowException(errorMessage);
            ShowMessage(errorMessage, MessageBoxIcon.Error);
        }

        public static void ShowEx(Exception ex)
        {
            ShowEx(ex, null, false);
        }

        public static void ShowEx(Exception ex, string description)
        {
            ShowEx(ex, description, false);
        }

        /// <summary>
        /// Logs the exception, then shows its message (after the description) to the user.
        /// </summary>
        public static void ShowEx(Exception ex, string description, bool expected)
        {
            if (ex == null)
                throw new ArgumentNullException("ex");
            Service.ShowEx(ex, description, expected);
            string message = GetExceptionMessage(ex, ExceptionContext.UserMessage);
            if (!string.IsNullOrEmpty(description))
                message = description + Environment.NewLine + Environment.NewLine + message;
            ShowMessage(message, expected ? MessageBoxIcon.Warning : MessageBoxIcon.Error);
        }

        public static AbortRetryContinue ShowExArc(Exception ex, string description, AbortRetryContinue defaultOption, bool allowContinue)
        {
            return Service.ShowExArc(ex, description, defaultOption, allowContinue);
        }

        public static void ShowWarning(string message)
        {
            Service.ShowWarning(message);
            ShowMessage(message, MessageBoxIcon.Warning);
        }

        public static void ShowWarning(string message, string uniqueKey)
        {
            Service.ShowWarning(message, uniqueKey);
            ShowMessage(message, MessageBoxIcon.Warning);
        }

        public static void ShowWarning(string message, string uniqueKey, bool askNotToShow)
        {
            Service.ShowWarning(message, uniqueKey, askNotToShow);
            ShowMessage(message, MessageBoxIcon.Warning);
        }

        public static string GetExceptionMessage(Exception ex, ExceptionContext context)
        {
            return Service.GetExceptionMessage(ex, context);
        }

        public static IDisposable SetExceptionContext(ExceptionContext context)
        {
            return Service.SetExceptionContext(context);
        }

        public static void RegisterExceptionDetailProvider(Func<Exception, IEnumerable<object>> provider)
        {
            Service.RegisterExceptionDetailProvider(provider);
        }

        public static IDisposable MarkStartNoFlush()
        {
            return Service.MarkStartNoFlush();
        }

        public static IInstrumentation GetInstrumentation(string descriptionFormat, params object[] descriptionParameters)
        {
            return Service.GetInstrumentation(descriptionFormat, descriptionParameters);
        }

        public static IInstrumentation GetInstrumentation(bool markStart, string descriptionFormat, params object[] descriptionParameters)
        {
            return Service.GetInstrumentation(markStart, descriptionFormat, descriptionParameters);
        }

        public static IInstrumentation GetInstrumentation(TimeSpan minThreshold, bool markStartOperation, string descriptionFormat, params object[] descriptionParameters)
        {
            return Service.GetInstrumentation(minThreshold, markStartOperation, descriptionFormat, descriptionParameters);
        }

        public static IInstrumentation GetInstrumentation(InstrumentationParameters instrumentationParameters, string descriptionFormat, params object[] descriptionParameters)
        {
            return Service.GetInstrumentation(instrumentationParameters, descriptionFormat, descriptionParameters);
        }

        public static IDisposable HookInstrumentation(string message)
        {
            return Service.HookInstrumentation(message);
        }

        public static IInstrumentation[] GetHookedInstrumentations(string hookId)
        {
            return Service.GetHookedInstrumentations(hookId);
        }

        public static IInstrumentation[] GetCurrentInstrumentations()
        {
            return Service.GetCurrentInstrumentations();
        }

        /// <summary>
        /// Shows a message box over the program's first open window, on that window's thread.
        /// Without an open window (start-up, services, tests) the message stays in the log only.
        /// </summary>
        private static void ShowMessage(string message, MessageBoxIcon icon)
        {
            try
            {
                Form owner = Application.OpenForms.Count > 0 ? Application.OpenForms[0] : null;
                if (owner == null || owner.IsDisposed)
                    return;
                string caption = Application.ProductName;
                Action show = () => MessageBox.Show(owner, message, caption, MessageBoxButtons.OK, icon);
                if (owner.InvokeRequired)
                    owner.BeginInvoke(show);
                else
                    show();
            }
            catch (Exception e)
            {
                Trace.TraceError("Unable to show message: {0}", e.Message);
            }
        }
    }
}
