/*
 * P/Invoke bindings for the Windows Restart Manager, which reports which processes hold given
 * files open. A caller starts a session with RmStartSession and registers file paths with
 * RmRegisterResources. It then queries the holders with RmGetList and always closes the session
 * with RmEndSession. Every function returns a Win32 error code, where zero means success.
 */
using System.Runtime.InteropServices;
using System.Runtime.InteropServices.ComTypes;
using System.Security;

// ReSharper disable InconsistentNaming

namespace WellaBex.FileSystem
{
    internal static class NativeMethods
    {
        // ReSharper disable InconsistentNaming
        // ReSharper disable IdentifierTypo
        [DllImport("rstrtmgr.dll", CharSet = CharSet.Unicode)]
        public static extern int RmRegisterResources(uint pSessionHandle,
            uint nFiles,
            string[] rgsFilenames,
            uint nApplications,
            [In] RM_UNIQUE_PROCESS[] rgApplications,
            uint nServices,
            string[] rgsServiceNames
        );

        /// <summary>
        /// The session key must be a writable buffer for the native call to fill in. The handle it
        /// returns is then passed to the other three functions.
        /// </summary>
        [DllImport("rstrtmgr.dll", CharSet = CharSet.Unicode)]
        public static extern int RmStartSession(out uint pSessionHandle, int dwSessionFlags, string strSessionKey);

        [DllImport("rstrtmgr.dll")]
        public static extern int RmEndSession(uint pSessionHandle);

        /// <summary>
        /// Usually called twice. The first call passes a zero count and a null array, so that
        /// pnProcInfoNeeded reports how many entries to allocate. The second call passes an array
        /// of that size.
        /// </summary>
        [DllImport("rstrtmgr.dll")]
        public static extern int RmGetList(
            uint dwSessionHandle,
            out uint pnProcInfoNeeded,
            ref uint pnProcInfo,
            [In, Out] RM_PROCESS_INFO[] rgAffectedApps,
            ref uint lpdwRebootReasons
        );

        [StructLayout(LayoutKind.Sequential)]
        public struct RM_UNIQUE_PROCESS
        {
            public int dwProcessId;
            /// <summary>
            /// The start time is paired with the process id so that a reused id can't be mistaken
            /// for the same process.
            /// </summary>
            public System.Runtime.InteropServices.ComTypes.FILETIME ProcessStartTime;
        }

        public const int RmRebootReasonNone = 0;
        public const int CCH_RM_MAX_APP_NAME = 255;
        public const int CCH_RM_MAX_SVC_NAME = 63;

        [StructLayout(LayoutKind.Sequential, CharSet = CharSet.Unicode)]
        public struct RM_PROCESS_INFO
        {
            public RM_UNIQUE_PROCESS Process;

            /// <summary>
            /// SizeConst adds one for the terminating null, so 255 + 1 gives a fixed 256-character
            /// inline buffer that matches the native struct.
            /// </summary>
            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = CCH_RM_MAX_APP_NAME + 1)]
            public string strAppName;

            [MarshalAs(UnmanagedType.ByValTStr, SizeConst = CCH_RM_MAX_SVC_NAME + 1)]
            public string strServiceShortName;

            public RM_APP_TYPE ApplicationType;
            public uint AppStatus;
            public uint TSSessionId;

            /// <summary>
            /// Marshalled as a four-byte Win32 BOOL, not a one-byte bool, to keep the field offsets
            /// aligned with the native layout.
            /// </summary>
            [MarshalAs(UnmanagedType.Bool)]
            public bool bRestartable;
        }

        public enum RM_APP_TYPE
        {
            RmUnknownApp = 0,
            RmMainWindow = 1,
            RmOtherWindow = 2,
            RmService = 3,
            RmExplorer = 4,
            RmConsole = 5,
            RmCritical = 1000
        }
    }
}
