/*
 * Builds the legacy contact-sync object and is registered, through its attributes, as the default
 * service for both of its interfaces. The first Create picks a writable log folder, empties any
 * existing log file and opens a file trace listener in a static field, so later factories and
 * calls reuse it; if that fails, a listener that discards output is used. Each Create then makes a
 * new ApiSyncLogic with that listener, points its context info at a roaming storage folder it
 * creates when missing, and wraps it. Legacy callers drive the wrapped object through
 * SyncContactsEx, TestConnection and OkToRun.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using WellaBex;
using WellaBex.Integration.ApiSyncClient.ApiObjects;
using WellaBex.Integration.Outlook.OutlookSync;

namespace WellaBex.Integration.ApiSyncClient
{
    [WellaBex.DefaultService(typeof(WellaBex.IClassFactory<WellaBex.Integration.Outlook.OutlookSync.IContactManagerSyncLogicLegacy>))]
    [WellaBex.DefaultService(typeof(WellaBex.Integration.Outlook.OutlookSync.IContactManagerSyncLogicParameters))]
    public class ApiSyncLogicFactory : WellaBex.IClassFactory<WellaBex.Integration.Outlook.OutlookSync.IContactManagerSyncLogicLegacy>, WellaBex.Integration.Outlook.OutlookSync.IContactManagerSyncLogicParameters
    {
        /// <summary>
        /// Static, so it is shared by every factory instance; it is assigned only while null, so
        /// once set it is never replaced.
        /// </summary>
        private static System.Diagnostics.TraceListener auditListener;
        private readonly WellaBex.Integration.Outlook.OutlookSync.IOutlookSyncContext _syncContext;

        public ApiSyncLogicFactory(WellaBex.Integration.Outlook.OutlookSync.IOutlookSyncContext syncContext)
        {
            _syncContext = syncContext;
        }

        /// <summary>
        /// Yielded lazily, so GetLogFolderPath stops once a candidate succeeds: if the "Add-in
        /// Express" folder under Personal is usable, the LocalApplicationData and temp paths are
        /// never computed.
        /// </summary>
        private static System.Collections.Generic.IEnumerable<string> LogFoldersCandidatePaths
        {
            get
            {
                yield return System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.Personal), "Add-in Express");
                yield return System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.LocalApplicationData), "Wellabex");
                yield return System.IO.Path.GetTempPath();
            }
        }

        public string GetLogFolderPath()
        {
            // Candidates are tried in order and the first folder that exists or can be created
            // wins; only IOException or UnauthorizedAccessException moves on to the next one, so
            // any other exception from a candidate escapes to the caller.
            foreach (string candidate in LogFoldersCandidatePaths)
            {
                try
                {
                    System.IO.DirectoryInfo dir = new System.IO.DirectoryInfo(candidate);

                    if (!dir.Exists)
                        dir.Create();

                    return candidate;
                }
                catch (System.IO.IOException)
                {
                }
                catch (System.UnauthorizedAccessException)
                {
                }
            }

            // Null means every candidate failed with an IOException or UnauthorizedAccessException;
            // Create then falls back to the no-op listener.
            return null;
        }

        public WellaBex.Integration.Outlook.OutlookSync.IContactManagerSyncLogicLegacy Create()
        {
            // Only a call that finds the listener null sets up logging; later calls reuse it and
            // do not truncate the log again.
            if (auditListener == null)
            {
                string path = GetLogFolderPath();
                if (!string.IsNullOrEmpty(path))
                {
                    string filename = System.IO.Path.Combine(path, "WellaBexApiSyncClient.log");

                    // clear the old log file
                    try
                    {
                        // Errors here are swallowed so that a file that cannot be emptied still
                        // lets the listener be opened below.
                        if (System.IO.File.Exists(filename))
                            System.IO.File.WriteAllText(filename, string.Empty);
                    }
                    catch { }

                    try
                    {
                        // AutoFlush sends each trace write to disk at once; if opening the file
                        // throws, the listener stays null and is replaced just below.
                        auditListener = new System.Diagnostics.TextWriterTraceListener(new System.IO.StreamWriter(filename) { AutoFlush = true });
                    }
                    catch { }
                }
                // Covers both a null or empty folder path and a failed open, so ApiSyncLogic never
                // receives a null listener.
                if (auditListener == null)
                    auditListener = new DummyTraceListener();
            }

            // A new ApiSyncLogic is built on every call, while all of them share the one static
            // listener; its sync parameters come from SyncParametersBySettings.
            ApiSyncLogic syncLogic = ApiSyncLogic.Create(auditListener, _syncContext, new WellaBex.Integration.Outlook.OutlookSync.SyncParametersBySettings(), null);
            var contextInfo = new WellaBex.Integration.Outlook.OutlookSync.DataContracts.OutlookSyncContextInfo();
            // Unlike the log folder, this folder is not guarded by a try: a failure to create it
            // propagates out of Create. The folder path itself is what gets stored in Url.
            string storageFolder = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData), "WellaBex", "RoamingDatabases", "OutlookSyncWithWeb");
            if (!System.IO.Directory.Exists(storageFolder))
                System.IO.Directory.CreateDirectory(storageFolder);
            contextInfo.Url = storageFolder;
            syncLogic.OutlookSyncContextInfo = contextInfo;

            return new ContactManagerSyncLogicLegacyWrapper(syncLogic);
        }

        /// <summary>
        /// Used when no log file can be opened; both overrides ignore their message, so all trace
        /// output is discarded.
        /// </summary>
        private class DummyTraceListener : System.Diagnostics.TraceListener
        {
            public override void Write(string message)
            {
            }

            public override void WriteLine(string message)
            {
            }
        }

        /// <summary>
        /// Adapts ApiSyncLogic to the legacy interface; every member forwards to the wrapped
        /// instance.
        /// </summary>
        private class ContactManagerSyncLogicLegacyWrapper : WellaBex.Integration.Outlook.OutlookSync.IContactManagerSyncLogicLegacy
        {
            private readonly ApiSyncLogic _parent;

            public ContactManagerSyncLogicLegacyWrapper(ApiSyncLogic parent)
            {
                _parent = parent;
            }

            /// <summary>
            /// Subscriptions go straight onto the wrapped ApiSyncLogic, so handlers receive
            /// whatever sender it raises the event with.
            /// </summary>
            public event EventHandler<WellaBex.LongOperationEventArgs> ProgressReported
            {
                add { _parent.ProgressReported += value; }
                remove { _parent.ProgressReported -= value; }
            }

            public void SyncContactsEx(
                WellaBex.Integration.Outlook.OutlookSync.ServiceContracts.IOutlookSyncWorker syncWorker,
                bool importNewContacts, bool importNewTasks, bool importNewCalendarItems,
                bool exportNewContacts, bool exportNewTasks, bool exportNewCalendarItems,
                bool deleteContactsInClarity, bool deleteTasksInClarity, bool deleteApptsInClarity,
                bool deleteContactsInOutlook, bool deleteTasksInOutlook, bool deleteApptsInOutlook,
                bool updateContactsInClarity, bool updateTasksInClarity, bool updateApptsInClarity,
                bool updateContactsInOutlook, bool updateTasksInOutlook, bool updateApptsInOutlook,
                bool mergeByUniqueContactName, bool mergeByUniqueContactEmail, bool overwriteContactFileAs,
                bool mirrorMeetingsFromOutlook, DateTime? syncAnchor)
            {
              // Run takes no arguments, so all options must be stored on the wrapped object first;
              // calling Run before SetSyncExParameters would run without the options passed here.
              _parent.SetSyncExParameters(
                syncWorker,
                importNewContacts, importNewTasks, importNewCalendarItems,
                exportNewContacts, exportNewTasks, exportNewCalendarItems,
                deleteContactsInClarity, deleteTasksInClarity, deleteApptsInClarity,
                deleteContactsInOutlook, deleteTasksInOutlook, deleteApptsInOutlook,
                updateContactsInClarity, updateTasksInClarity, updateApptsInClarity,
                updateContactsInOutlook, updateTasksInOutlook, updateApptsInOutlook,
                mergeByUniqueContactName, mergeByUniqueContactEmail, overwriteContactFileAs,
                mirrorMeetingsFromOutlook, syncAnchor);
              _parent.Run();
            }

            public void TestConnection()
            {
                // Passes straight through; any exception from the wrapped object reaches the
                // caller.
                _parent.TestConnection();
            }

            public bool OkToRun
            {
                get
                {
                    IServerConnectivityData serverConnectivityData;
                    // Any exception while resolving the service is treated as missing data, so
                    // OkToRun returns false instead of throwing.
                    try
                    {
                        WellaBex.GCF.GetService(out serverConnectivityData);
                    }
                    catch
                    {
                        serverConnectivityData = null;
                    }
                    // True only in Live (API) mode with a non-empty API key and database name and a
                    // non-null base URI; any other mode gives false.
                    return serverConnectivityData != null &&
                           serverConnectivityData.ConnectionMode == ServerConnectionMode.Live &&
                           !string.IsNullOrEmpty(serverConnectivityData.ApiKey) &&
                           serverConnectivityData.BaseUri != null &&
                           !string.IsNullOrEmpty(serverConnectivityData.DatabaseName);
                }
            }
        }
    }
}
