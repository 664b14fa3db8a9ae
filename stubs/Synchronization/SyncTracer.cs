// Stand-in for Microsoft.Synchronization.Data.SyncTracer (Sync Services for ADO.NET): trace
// output through System.Diagnostics, governed by the TraceSwitch "SyncTracer" (app.config).
using System.Diagnostics;

namespace Microsoft.Synchronization.Data
{
    public static class SyncTracer
    {
        private static readonly TraceSwitch Switch = new TraceSwitch("SyncTracer", "Sync Services tracing", "Off");

        public static bool IsInfoEnabled() { return Switch.TraceInfo; }
        public static bool IsVerboseEnabled() { return Switch.TraceVerbose; }

        public static void Info(string format, params object[] args) { Info(0, format, args); }
        public static void Info(int indentLevel, string format, params object[] args) { if (Switch.TraceInfo) Write(indentLevel, format, args); }
        public static void Verbose(string format, params object[] args) { Verbose(0, format, args); }
        public static void Verbose(int indentLevel, string format, params object[] args) { if (Switch.TraceVerbose) Write(indentLevel, format, args); }

        private static void Write(int indentLevel, string format, object[] args)
        {
            string text = args == null || args.Length == 0 ? format : string.Format(format, args);
            Trace.WriteLine(new string(' ', 3 * indentLevel) + text);
        }
    }
}
