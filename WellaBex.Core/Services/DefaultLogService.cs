/*
 * Routes application logging through System.Diagnostics.Trace. Initialize reads the trace level
 * and instrumentation switch from settings, truncates the main log file, prunes the LogArchive
 * folder and attaches timestamping listeners for the main file and a per-run archive file. Error,
 * warning, information and verbose calls are filtered by comparing the configured TraceLevel with
 * the call's level, while the plain string Log calls and ShowWarning write regardless.
 * GetInstrumentation hands out timing objects, which are tracked in a concurrent set until
 * disposed and are also copied into a per-message hook list while a hook for that exact message is
 * open. Exception helpers build messages and detail lists from a static provider registry shared
 * by every instance.
 */
using System;
using System.Collections.Generic;
using System.Collections.Concurrent; // ConcurrentDictionary
using System.Linq;
using System.Diagnostics;
using System.Globalization;
using System.Text;
using System.IO;
using System.Reflection;         // TargetInvocationException
using System.Threading;

namespace WellaBex.Services
{
    /// <summary>
    /// Implements ILogService entirely through Trace, so output reaches every listener in
    /// Trace.Listeners, not only the ones Initialize adds.
    /// </summary>
    [DefaultService(typeof(ILogService), true)]
    public class DefaultLogService : ILogService
    {
        /// <summary>
        /// Stamps each WriteLine with the local time and ': ' before the text; Write calls are not
        /// overridden and pass through unstamped, so LogStartLine output carries no stamp of its
        /// own.
        /// </summary>
        private class MyTraceListener : TextWriterTraceListener
        {
            public MyTraceListener(string path, string name) : base(path, name) { }
            public MyTraceListener(StreamWriter writer, string name) : base(writer, name) { }
            public override void WriteLine(string message)
            {
                base.Write(DateTime.Now);
                base.Write(": ");
                base.WriteLine(message);
            }
        }
        /// <summary>
        /// Starts as TraceLevel.Off (0), so until Initialize or the setter changes it, ShouldTrace
        /// rejects every level and the gated calls (Log with an exception, LogWarningOnce,
        /// LogInformation, LogVerbose) write nothing.
        /// </summary>
        private TraceLevel _traceLevel;

        /// <summary>
        /// When true, which is the default, Log with an exception writes the full stack and
        /// exception dump even at the Error level; when false the dump appears only at Info or
        /// Verbose.
        /// </summary>
        bool logErrorDetails = true;
        /// <summary>
        /// Keyed by the exact formatted instrumentation message; an entry lives while at least one
        /// HookInstrumentation handle for that message is undisposed.
        /// </summary>
        private readonly ConcurrentDictionary<String, HookedInstrumentationInfo> hookedInstrumentations = new ConcurrentDictionary<String, HookedInstrumentationInfo>();
        /// <summary>
        /// Used as a concurrent set of live instrumentations; the bool value is never read, and
        /// entries leave when the instrumentation's Disposed event fires.
        /// </summary>
        private readonly ConcurrentDictionary<IInstrumentation, bool> allInstrumentations = new ConcurrentDictionary<IInstrumentation, bool>();

        public DefaultLogService() 
        {
        }

        /// <summary>
        /// Must run before the level-gated calls produce output. Inside the devenv process it
        /// returns at once, leaving the level at Off, instrumentation disabled and no listeners
        /// added; a failure reading the process name is swallowed and counts as not devenv.
        /// </summary>
        public void Initialize(string settingsChapter)
        {
            bool isDevEnvProcess = false;
            try
            {
                using (System.Diagnostics.Process p = System.Diagnostics.Process.GetCurrentProcess())
                {
                    isDevEnvProcess = p != null && Path.GetFileNameWithoutExtension(p.ProcessName).Equals("devenv", StringComparison.OrdinalIgnoreCase);
                }
            }
            catch { }
            if (isDevEnvProcess)  // will cause issues if we remove or modify Trace.Listeners
                return;
            var settings = GCF.ServiceMap.GetCachedService<ISettingsService>();

            // Missing settings fall back to instrumentation off and TraceLevel.Error, so by
            // default only errors pass ShouldTrace.
            EnableInstrumentation = settings.GetSettingBool(settingsChapter, "EnableInstrumentation") ?? false;
            TraceLevel = settings.GetSettingEnum<TraceLevel>(settingsChapter, "TraceLevel") ?? TraceLevel.Error;

            IApplicationInfo appInfo;
            GCF.GetService<IApplicationInfo>(out appInfo);
            // The log folder is created if absent; a failure there is not caught and propagates
            // out of Initialize.
            string strPath = appInfo.MainLogFileFolder;
            DirectoryInfo di = new DirectoryInfo(strPath);
            if (!di.Exists)
                di.Create();
            string strFile = Path.Combine(strPath, appInfo.MainLogFileName);
            try
            {
                // Truncates an existing main log so it holds only this run; if truncation fails,
                // the error is ignored and the listener is still added.
                if (File.Exists(strFile))
                    File.WriteAllText(strFile, "");
            }
            catch { }
            Trace.Listeners.Add(new MyTraceListener(strFile, Path.GetFileNameWithoutExtension(appInfo.MainLogFileName)));
            // Pruning and the per-run archive listener both sit in the else branch, so they happen
            // only when LogArchive already existed; the run that creates the folder writes no
            // archive file.
            DirectoryInfo arcDir = new DirectoryInfo(Path.Combine(strPath, "LogArchive"));
            if (!arcDir.Exists)
            {
                arcDir.Create();
            }
            else
            {
                // Delete old files before adding a new file.
                List<FileInfo> files = arcDir.GetFiles("*.txt").ToList();
                if (files.Any())
                {
                    long totalSize = files.Sum(s => s.Length);
                    // The cap is 10*1024*1000 = 10,240,000 bytes across all *.txt files in the
                    // archive, which includes the per-run files named below.
                    if (totalSize > 10*1024*1000)
                    {
                        // Sorted oldest first by last write time, so the loop deletes the oldest
                        // files until the total drops to the cap. A file that fails to delete is
                        // dropped from the list but its size stays in the total, so the next
                        // oldest is tried; the loop also ends when the list runs out.
                        files.Sort((x, y) => x.LastWriteTimeUtc.CompareTo(y.LastWriteTimeUtc));
                        while (files.Any() && totalSize > (10*1024*1000))
                        {
                            FileInfo file = files[0];
                            try
                            {
                                file.Delete();
                                totalSize -= file.Length;
                            }
                            catch {}
                            files.Remove(file);
                        }
                    }
                }
                // Add a new trace file listener.
                for (int idx=0; idx<3; idx++)
                {
                    try
                    {
                        // Each of up to three attempts builds a new name from the current time, so
                        // a retry after a failure never reuses the previous name.
                        DateTime dt = DateTime.Now;
                        // The name is the main log's base name plus the local time to the
                        // millisecond in invariant digits, as name_yyyy-MM-dd-HH-mm-ss-fff.txt, so
                        // the zero-padded names sort chronologically and match the *.txt pruning
                        // filter.
                        string strPath2 = Path.GetFileNameWithoutExtension(appInfo.MainLogFileName) +
                            string.Format(CultureInfo.InvariantCulture, "_{0:0000}-{1:00}-{2:00}-{3:00}-{4:00}-{5:00}-{6:000}.txt",
                            dt.Year, dt.Month, dt.Day, dt.Hour, dt.Minute, dt.Second, dt.Millisecond);
                        // The StreamWriter is opened with append false, so an existing file of the
                        // same name is overwritten; an IOException from opening it is what
                        // triggers a retry.
                        Trace.Listeners.Add(new MyTraceListener(new StreamWriter(Path.Combine(arcDir.FullName, strPath2), false), Path.GetFileNameWithoutExtension(strPath2)));
                    }
                    catch (IOException)
                    {
                        // Waiting 100 ms also moves the timestamp for the next name; after three
                        // failed attempts the loop ends and the run continues without an archive
                        // listener.
                        System.Threading.Thread.Sleep(100);
                        continue;
                    }
                    break;
                }
            }
            // Written with Trace.WriteLine directly, so the start line appears regardless of
            // TraceLevel.
            Trace.WriteLine(String.Format(CultureInfo.CurrentCulture, "Started {0} version {1}", appInfo.ApplicationName, appInfo.ApplicationVersion));
        }
        
        /// <summary>
        /// Static, so providers registered through any instance apply to every instance;
        /// registration skips a delegate already present by delegate equality.
        /// </summary>
        static readonly List<Func<Exception, IEnumerable<Object>>> exceptionDetailProviders = new List<Func<Exception, IEnumerable<Object>>>();

        public void RegisterExceptionDetailProvider(Func<Exception, IEnumerable<Object>> provider)
        {
            if (!exceptionDetailProviders.Contains(provider))
                exceptionDetailProviders.Add(provider);
        }

        /// <summary>
        /// When Trace.AutoFlush is already off, null is returned; a using statement accepts a null
        /// resource, so callers can wrap the result in either case.
        /// </summary>
        public IDisposable MarkStartNoFlush()
        {
            if (Trace.AutoFlush)
                return GCF.ControlFlow.AsDisposable((bool s) => Trace.AutoFlush = s);
            return null;
        }

        /// <summary>
        /// Lazy iterator: providers run only as the result is enumerated, in registration order.
        /// The exception itself always comes first; the HashSet removes repeats among provider
        /// results only, since ex is never added to it.
        /// </summary>
        public IEnumerable<Object> GetAllExceptionDetails(Exception ex)
        {
            yield return ex;    // place this first in the list!
            HashSet<Object> list = new HashSet<Object>();
            foreach (Func<Exception, IEnumerable<Object>> provider in exceptionDetailProviders)
            {
                foreach (Object obj in provider(ex))
                {
                    if (!list.Contains(obj))
                    {
                        list.Add(obj);
                        yield return obj;
                    }
                }
            }
        }

        public virtual void ShowException(string errorMessage)
        {
            Log(errorMessage);
        }

        /// <summary>
        /// Calls Log directly with a null description, so unlike the other ShowEx overloads no
        /// 'UNEXPECTED EXCEPTION:' line is written.
        /// </summary>
        public virtual void ShowEx(Exception ex)
        {
            Log(ex, null);
        }

        /// <summary>
        /// Goes through ShowEx(ex, description), which passes expected false, so the status is
        /// logged as 'UNEXPECTED EXCEPTION:' plus the status; a null status still yields that
        /// prefix line.
        /// </summary>
        public virtual void Notify(Exception ex, string status)
        {
            ShowEx(ex, status);
        }

        /// <summary>
        /// Gated at Warning: with TraceLevel Error (1) the check 1 &gt;= 2 fails and nothing is
        /// written. Each passing call writes the warning, and no record of earlier calls is kept
        /// here. A failure while tracing is reported through Log with the description.
        /// </summary>
        public virtual void LogWarningOnce(string description)
        {
            if (this.ShouldTrace(TraceLevel.Warning))
            {
                try
                {
                    Trace.TraceWarning(AppendTraceLineInfo(description));
                }
                catch (Exception e)
                {
                    Log(e, description);
                }
            }
        }

        public virtual void ShowEx(Exception ex, string description)
        {
            ShowEx(ex, description, false);
        }

        /// <summary>
        /// Uses CurrentCulture, so number and date arguments follow the user's locale.
        /// </summary>
        public virtual string Format(string formatMask, params object[] args)
        {
            return string.Format(CultureInfo.CurrentCulture, formatMask, args);
        }
        /// <summary>
        /// Example: ShowEx(ex, "Save", false) logs 'UNEXPECTED EXCEPTION:Save' with no space after
        /// the colon; with expected true the description reaches Log unchanged.
        /// </summary>
        public virtual void ShowEx(Exception ex, string description, bool expected)
        {
            if (!expected)
                description = "UNEXPECTED EXCEPTION:" + description;
            Log(ex, description);
        }

        /// <summary>
        /// There are some cases when we want to ignore error.
        /// If this returns false, then no exception details should be logged/returned from the call.
        /// This is very useful if we want to actually react to a specific errors, but
        ///   log the rest of them.
        /// </summary>
        public bool LogErrorDetails
        {
            get { return logErrorDetails; }
            set { logErrorDetails = value; }
        }

        /// <summary>
        /// Throws only for a null ex, before the try; every other failure inside is caught. At
        /// TraceLevel Error or above it writes the description line if there is one, then
        /// ex.Message, then, when details are on or the level is Info or Verbose, a dump of the
        /// current stack and the exception chain, followed by a Flush.
        /// </summary>
        public virtual void Log(Exception ex, string description)
        {
            if (ex == null)
                throw new ArgumentNullException("ex");
            try
            {
                if (this.ShouldTrace(TraceLevel.Error))
                {
                    if (!string.IsNullOrEmpty(description))
                        Trace.TraceError(AppendTraceLineInfo(description));
                    StringBuilder sb = new StringBuilder();
                    Trace.TraceError(AppendTraceLineInfo(ex.Message));
                    if ((logErrorDetails || ShouldTrace(TraceLevel.Info)))
                    {
                        sb.AppendLine("--BEGIN ERROR DUMP--");
                        // Skips one frame so the dump starts at the caller of Log rather than at
                        // Log itself. Mono's StackTrace.ToString fails on a frame whose file name is
                        // empty (the VB compiler's own My code, e.g. the program's Main); the frames
                        // are then listed without their files.
                        string stackTrace;
                        try
                        {
                            stackTrace = new StackTrace(1, true).ToString();
                        }
                        catch (IndexOutOfRangeException)
                        {
                            stackTrace = new StackTrace(1, false).ToString();
                        }
                        sb.AppendLine(stackTrace);
                        // Walks the InnerException chain from ex down to the innermost exception,
                        // appending each one's ToString.
                        for (Exception exception = ex; exception != null; exception = exception.InnerException)
                        {
                            sb.AppendLine(exception.ToString());
                        }
                        sb.AppendLine("--END ERROR DUMP--");
                        Trace.TraceError(sb.ToString());
                        Trace.Flush();
                    }
                }
            }
            catch (Exception e)
            {
                // The two fallback writes are guarded separately, so a failure in the first still
                // lets the original error's message through; anything failing here is dropped, so
                // tracing failures do not escape Log.
                try
                {
                    Trace.TraceError("Error occurred while trying to make trace for error {0}", ex.Message);
                }
                catch { }
                try
                {
                    Trace.TraceError(e.Message);
                }
                catch { }
            }
        }

        public virtual IInstrumentation GetInstrumentation(string descriptionFormat, params object[] descriptionParameters)
        {
            // Defaults to a MinThreshold of 0.5 ms with IgnoreBelowThreshold false, so a quicker
            // operation still logs its plain message line, just without the 'Completed in' timing.
            return GetInstrumentation(new InstrumentationParameters() { IgnoreBelowThreshold = false, MinThreshold = TimeSpan.FromMilliseconds(0.5) }, descriptionFormat, descriptionParameters);
        }

        public virtual IInstrumentation GetInstrumentation(bool markStart, string descriptionFormat, params object[] descriptionParameters)
        {
            return GetInstrumentation(new InstrumentationParameters() { MarkStart = markStart, IgnoreBelowThreshold = false, MinThreshold = TimeSpan.FromMilliseconds(0.5) }, descriptionFormat, descriptionParameters);
        }

        public virtual IInstrumentation GetInstrumentation(TimeSpan minThreshold, bool markStartOperation, string descriptionFormat, params object[] descriptionParameters)
        {
            // IgnoreBelowThreshold is true here: an operation shorter than minThreshold logs
            // nothing on dispose, and with markStartOperation its Started line was already written
            // on creation.
            return GetInstrumentation(new InstrumentationParameters() { MarkStartOperation = markStartOperation, IgnoreBelowThreshold = true, MinThreshold = minThreshold }, descriptionFormat, descriptionParameters);
        }

        /// <summary>
        /// Returns null while EnableInstrumentation is false, so callers must accept a null result,
        /// as a using statement does. Arguments are checked only after that test, so a null format
        /// passes silently when instrumentation is off.
        /// </summary>
        public virtual IInstrumentation GetInstrumentation(InstrumentationParameters instrumentationParameters, string descriptionFormat, params object[] descriptionParameters)
        {
            if (!EnableInstrumentation)
                return null;
            if (descriptionFormat == null)
                throw new ArgumentNullException("descriptionFormat");
            // Without %WITH%, the text goes through string.Format with CurrentCulture, so braces
            // must form valid placeholders or a FormatException reaches the caller.
            string message;
            // With %WITH%, each argument becomes '/' plus its text after a ' with ' prefix: null
            // prints as NULL, and strings over 128 characters are cut to 128 plus '...'. Example:
            // 'Load%WITH%' with ("a", null, 5) gives 'Load with /a/NULL/5'; with no arguments
            // %WITH% is simply removed, and braces are not interpreted on this path.
            if (descriptionFormat.Contains("%WITH%"))
            {
                StringBuilder sbWith = new StringBuilder();
                if (descriptionParameters != null && descriptionParameters.Length > 0)
                {
                    sbWith.Append(" with ");
                    foreach (Object obj in descriptionParameters)
                    {
                        sbWith.Append('/');
                        if (obj == null)
                            sbWith.Append("NULL");
                        else
                        {
                            String str = obj as string;
                            if (str != null)
                            {
                                if (str.Length > 128)
                                {
                                    sbWith.Append(str.Substring(0, 128));
                                    sbWith.Append("...");
                                }
                                else
                                    sbWith.Append(str);
                            }
                            else
                                sbWith.Append(obj);
                        }
                    }
                }
                message = descriptionFormat.Replace("%WITH%", sbWith.ToString());
            }
            else
                message = string.Format(CultureInfo.CurrentCulture, descriptionFormat, descriptionParameters);
            // The formatted message is also the key matched against open hooks.
            return CreateInstrumentationObject(message, instrumentationParameters);
        }

        /// <summary>
        /// The list is locked because instrumentations for one message may be created on several
        /// threads while a reader takes a snapshot; HookCount is changed only through
        /// HookInstrumentation and its handle.
        /// </summary>
        private class HookedInstrumentationInfo
        {
            private readonly List<IInstrumentation> instrumentations = new List<IInstrumentation>();
            private readonly Object listLock = new Object();
            public int HookCount { get; set; }
            public void Add(IInstrumentation instrumentation)
            {
                lock (listLock)
                {
                    instrumentations.Add(instrumentation);
                }
            }

            public IInstrumentation[] ToArray()
            {
                lock (listLock)
                {
                    return instrumentations.ToArray();
                }
            }
        }

        /// <summary>
        /// Reference-counts hooks per message: a second hook on the same text reuses the entry,
        /// raises HookCount to 2 and shares its list. Disposing a handle decrements the count; at
        /// zero the entry is removed and GetHookedInstrumentations then returns null. Only
        /// instrumentations created while the entry exists are captured.
        /// </summary>
        public IDisposable HookInstrumentation(string message)
        {
            var hookId = hookedInstrumentations.AddOrUpdate(message,
                    (v) => new HookedInstrumentationInfo() { HookCount = 1 },
                    (v, i) =>   // Update
                        {
                            i.HookCount++;
                            return i;
                        });
            return GCF.ControlFlow.AsDisposable(() =>
            {
                hookId.HookCount--;
                if (hookId.HookCount <= 0)
                    hookedInstrumentations.TryRemove(message, out hookId);
            });
        }
        /// <summary>
        /// Registers the new object in the live set and, when a hook for this exact message is
        /// open, in that hook's list; the hook list keeps it after disposal, while the Disposed
        /// handler drops it from the live set.
        /// </summary>
        protected IInstrumentation CreateInstrumentationObject(string message, InstrumentationParameters instrumentationParameters)
        {
            LogOnDispose result = new LogOnDispose(message, instrumentationParameters);
            result.Disposed += new EventHandler(logOnDispose_Disposed);
            allInstrumentations.TryAdd(result, false);
            HookedInstrumentationInfo hookInfo;
            if (hookedInstrumentations.TryGetValue(message, out hookInfo))
            {
                hookInfo.Add(result);
            }
            return result;
        }

        /// <summary>
        /// Unsubscribes before removing, so the service keeps no handler on the finished
        /// instrumentation.
        /// </summary>
        void logOnDispose_Disposed(object sender, EventArgs e)
        {
            var inst = (LogOnDispose)sender;
            inst.Disposed -= new EventHandler(logOnDispose_Disposed);
            bool v;
            allInstrumentations.TryRemove(inst, out v);
        }

        /// <summary>
        /// Returns a snapshot copy, or null when no hook for that message is open.
        /// </summary>
        public IInstrumentation[] GetHookedInstrumentations(string hookId)
        {
            HookedInstrumentationInfo hookInfo;
            if (hookedInstrumentations.TryGetValue(hookId, out hookInfo))
                return hookInfo.ToArray();
            return null;
        }

        /// <summary>
        /// Snapshots the concurrent dictionary first, so the result lists the instrumentations
        /// alive at that moment and later disposals do not change it.
        /// </summary>
        public IInstrumentation[] GetCurrentInstrumentations()
        {
            return (from k in allInstrumentations.ToArray() select k.Key).ToArray();
        }

        /// <summary>
        /// Measures wall-clock time from construction to Dispose with DateTime.Now, and writes its
        /// log lines through GCF.LogService rather than through the service that created it.
        /// </summary>
        private sealed class LogOnDispose : IInstrumentation, IDisposable
        {
            public DateTime Started { get { return dt; } }
            public Thread InitializedOnThread { get { return initializedOnThread; } }

            public string CurrentInfo
            {
                // The base message plus everything added by AppendInfo since the last Dispose.
                get { return _msg + sbInfo.ToString(); }
            }

            public override string ToString()
            {
                return CurrentInfo;
            }

            /// <summary>
            /// Captured when the object is constructed; Started, the start lines and Duration all
            /// use this time.
            /// </summary>
            readonly DateTime dt = DateTime.Now;
            readonly Thread initializedOnThread = Thread.CurrentThread;
            readonly string _msg;
            readonly StringBuilder sbInfo = new StringBuilder();
            InstrumentationParameters _parameters;
            readonly bool markedStart;
            /// <summary>
            /// Raised when an object that implements the <see cref="T:System.IDisposable"/> interface and subscribes to this event is disposed.
            /// </summary>
            public event EventHandler Disposed;

            public LogOnDispose(string message, InstrumentationParameters parameters)
            {
                _msg = message;
                _parameters = parameters;
                // MarkStart writes 'time: message' with LogStartLine, which ends no line, so
                // Dispose has to complete that line; MarkStartOperation writes a full 'Started'
                // line instead. MarkStart wins when both are set.
                if (_parameters.MarkStart)
                {
                    markedStart = true;
                    GCF.LogService.LogStartLine("{0}: {1}", dt, message);
                }
                else if (_parameters.MarkStartOperation)
                {
                    MarkStartOperation();
                }
            }

            public void MarkStartOperation()
            {
                GCF.LogService.Log("{0}: {1}: Started", dt, _msg);
            }

            public void AppendInfo(string info)
            {
                sbInfo.Append(info);
            }

            TimeSpan duration;
            /// <summary>
            /// Duration of the measurement.
            /// </summary>
            public TimeSpan Duration
            {
                get { return duration; }
            }

            /// <summary>
            /// Duration is set on every call. At or above MinThreshold, MarkStart finishes the open
            /// line with the appended info and ';Completed in Nms'; otherwise it writes
            /// 'message+info: Completed in Nms'. Below the threshold the plain message is logged
            /// unless IgnoreBelowThreshold is set, and a line opened by MarkStart is always ended
            /// with an empty Log.
            /// </summary>
            public void Dispose()
            {
                duration = DateTime.Now.Subtract(dt);
                if (duration >= _parameters.MinThreshold)
                {
                    if (_parameters.MarkStart)
                        GCF.LogService.Log(sbInfo.ToString() + ";Completed in {0:#,##0}ms", duration.TotalMilliseconds);
                    else
                        GCF.LogService.Log("{1}: Completed in {0:#,##0}ms", duration.TotalMilliseconds, CurrentInfo);
                }
                else if (!_parameters.IgnoreBelowThreshold)
                {
                    if (!markedStart)
                        GCF.LogService.Log(_msg + sbInfo.ToString());
                    else
                        GCF.LogService.Log("");
                }
                else if (markedStart)
                    GCF.LogService.Log("");
                // Info is cleared after logging, and Disposed fires last, so the service removes
                // this object from its live set only once its output is written.
                sbInfo.Clear();
                if (Disposed != null)
                    Disposed(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Write out a message without ending the line.  When no arguments are given, the text is
        ///  written as it is, so % signs and braces in it are not treated as formatting arguments.
        /// </summary>
        /// <param name="format">Message text.</param>
        public virtual void LogStartLine(string format, params object[] args)
        {
            try
            {
                if (args == null || args.Length == 0)
                    Trace.Write(format);
                else
                    Trace.Write(string.Format(CultureInfo.CurrentCulture, format, args));
            }
            catch (Exception ex)
            {
                // Failures go to the exception Log overload, which writes only at Error level or
                // above.
                Log(ex, format);
            }
        }

        /// <summary>
        /// Formats before calling Log and outside any try, so an invalid format or argument throws
        /// to the caller instead of being logged.
        /// </summary>
        public virtual void Log(Exception ex, string format, params object[] args)
        {
            Log(ex, string.Format(CultureInfo.CurrentCulture, format, args));
        }

        /// <summary>
        /// Not gated by TraceLevel. With no arguments the text is written verbatim, so braces in it
        /// are harmless; with arguments, a bad format is caught and logged as an error with the raw
        /// format as description.
        /// </summary>
        public virtual void Log(string format, params object[] args)
        {
            try
            {
                if (args == null || args.Length == 0)
                    Trace.WriteLine(format);
                else
                    Trace.WriteLine(string.Format(CultureInfo.CurrentCulture, format, args));
            }
            catch (Exception ex)
            {
                Log(ex, format);
            }
        }

        #region ILogService.TraceLevel

        public TraceLevel TraceLevel
        {
            get { return _traceLevel; }
            set { this._traceLevel = value; }
        }

        #endregion

        protected virtual string AppendTraceLineInfo(string message)
        {
            // Prefixes the local time in the current culture's default format, followed by a
            // space.
            return DateTime.Now.ToString() + @" " + message;
        }

        private bool ShouldTrace(TraceLevel level)
        {
            // Relies on the TraceLevel enum order Off 0, Error 1, Warning 2, Info 3, Verbose 4:
            // with Info (3) configured, Error, Warning and Info pass and Verbose (4) does not.
            return (int)this.TraceLevel >= (int)level;
        }

        /// <summary>
        /// Always runs string.Format, even with no arguments, so a message containing unescaped
        /// braces throws FormatException; that is caught and logged as an error together with the
        /// format. LogVerbose instead writes argument-free text verbatim.
        /// </summary>
        public virtual void LogInformation(string format, params object[] args)
        {
            try
            {
                if (this.ShouldTrace(TraceLevel.Info))
                {
                    Trace.WriteLine(AppendTraceLineInfo(string.Format(CultureInfo.CurrentCulture, format, args)));
                }
            }
            catch (Exception ex)
            {
                Log(ex, ErrorMessages.ErrorLoggingInformation, format);
            }
        }

        /// <summary>
        /// When true, instrumentation framework will log trace 
        /// </summary>
        public bool EnableInstrumentation { get; set; }

        /// <summary>
        /// Gated at Verbose (4), the highest level, so it writes only when TraceLevel is Verbose.
        /// </summary>
        public virtual void LogVerbose(string format, params object[] args)
        {
            try
            {
                if (this.ShouldTrace(TraceLevel.Verbose))
                {
                    string s;
                    if (args == null || args.Length == 0)
                        s = format;
                    else
                        s = string.Format(CultureInfo.CurrentCulture, format, args);
                    Trace.WriteLine(AppendTraceLineInfo(s));
                }
            }
            catch (Exception ex)
            {
                Log(ex, ErrorMessages.ErrorLoggingVerbose, format);
            }
        }
        /// <summary>
        /// The key and the ask flag are ignored; both overloads end in ShowWarning(message).
        /// </summary>
        public virtual void ShowWarning(string message, string uniqueKey, bool askNotToShow)
        {
            this.ShowWarning(message);
        }

        public virtual void ShowWarning(string message, string uniqueKey)
        {
            this.ShowWarning(message);
        }

        /// <summary>
        /// Not gated by TraceLevel, unlike LogWarningOnce, so it writes even when the level is
        /// Error or Off.
        /// </summary>
        public virtual void ShowWarning(string message)
        {
            try
            {
                Trace.TraceWarning(AppendTraceLineInfo(message));
            }
            catch (Exception ex)
            {
                Log(ex, message);
            }
        }

        /// <summary>
        /// Logs as an unexpected exception and returns Abort in every case; defaultOption and
        /// allowContinue are not consulted.
        /// </summary>
        public AbortRetryContinue ShowExArc(Exception ex, string description, AbortRetryContinue defaultOption, bool allowContinue)
        {
            ShowEx(ex, description);
            return AbortRetryContinue.Abort;
        }

        /// <summary>
        /// Throws on a null ex. An AggregateException yields its own message followed by each inner
        /// message on its own line, recursively: with message M and inners A and B the result is M,
        /// A and B on three lines. A TargetInvocationException is replaced by its inner exception,
        /// and if that is null the recursive call throws ArgumentNullException.
        /// </summary>
        public virtual string GetExceptionMessage(Exception ex, ExceptionContext context)
        {
            if (ex == null)
                throw new ArgumentNullException("ex");
            AggregateException aggregate = ex as AggregateException;
            if (aggregate != null)
            {
                StringBuilder sb = new StringBuilder(ex.Message);
                foreach (Exception innerEx in aggregate.InnerExceptions)
                {
                    sb.Append(Environment.NewLine);
                    sb.Append(GetExceptionMessage(innerEx, context));
                }
                return sb.ToString();
            }
            if (ex is TargetInvocationException)
                return GetExceptionMessage(ex.InnerException, context);

            // For server contexts the innermost base exception's message is returned, so a wrapper
            // around an I/O error reports that error's text; other contexts use the message of ex
            // itself.
            switch (context)
            {
                case ExceptionContext.ContactingOurServer:
                case ExceptionContext.ContactingThirdPartyServer:
                    return ex.GetBaseException().Message;
                default:
                    return ex.Message;
            }
        }

        /// <summary>
        /// Returns null, so no context is recorded; a using statement over the result is still
        /// valid.
        /// </summary>
        public virtual IDisposable SetExceptionContext(ExceptionContext context)
        {
            return null;
        }
    }
}
