using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace WellaBex.Services
{
    /// <summary>
    /// The log behind GCF.LogService (DefaultLogService unless a program registers its own).
    /// </summary>
    public interface ILogService
    {
        void Initialize(string settingsChapter);
        TraceLevel TraceLevel { get; set; }
        bool EnableInstrumentation { get; set; }
        bool LogErrorDetails { get; set; }

        void Log(Exception ex, string description);
        void Log(Exception ex, string format, params object[] args);
        void Log(string format, params object[] args);
        void LogStartLine(string format, params object[] args);
        void LogInformation(string format, params object[] args);
        void LogVerbose(string format, params object[] args);
        void LogWarningOnce(string description);
        string Format(string formatMask, params object[] args);

        void ShowException(string errorMessage);
        void ShowEx(Exception ex);
        void ShowEx(Exception ex, string description);
        void ShowEx(Exception ex, string description, bool expected);
        AbortRetryContinue ShowExArc(Exception ex, string description, AbortRetryContinue defaultOption, bool allowContinue);
        void ShowWarning(string message);
        void ShowWarning(string message, string uniqueKey);
        void ShowWarning(string message, string uniqueKey, bool askNotToShow);
        void Notify(Exception ex, string status);

        string GetExceptionMessage(Exception ex, ExceptionContext context);
        IDisposable SetExceptionContext(ExceptionContext context);
        void RegisterExceptionDetailProvider(Func<Exception, IEnumerable<object>> provider);
        IEnumerable<object> GetAllExceptionDetails(Exception ex);
        IDisposable MarkStartNoFlush();

        IInstrumentation GetInstrumentation(string descriptionFormat, params object[] descriptionParameters);
        IInstrumentation GetInstrumentation(bool markStart, string descriptionFormat, params object[] descriptionParameters);
        IInstrumentation GetInstrumentation(TimeSpan minThreshold, bool markStartOperation, string descriptionFormat, params object[] descriptionParameters);
        IInstrumentation GetInstrumentation(InstrumentationParameters instrumentationParameters, string descriptionFormat, params object[] descriptionParameters);
        IDisposable HookInstrumentation(string message);
        IInstrumentation[] GetHookedInstrumentations(string hookId);
        IInstrumentation[] GetCurrentInstrumentations();
    }
}
