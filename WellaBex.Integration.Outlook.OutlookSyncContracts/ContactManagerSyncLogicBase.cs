/*
 * Runs one two-way sync pass between Clarity-side handlers for contacts, tasks and appointments
 * and a mail-system worker reached through IOutlookSyncWorker. The constructor stores the
 * collaborators and hands this instance to each handler, validating its settings. Run stamps a UTC
 * start time, logs the effective settings and builds pull requests with date windows. It then
 * queries the mail system on a background task while Clarity objects are cached, imports and saves
 * each kind, and sends deletions and exports back through the worker. A static, file-backed anchor
 * tracker is shared by every instance, passed to each import and saved after the export call.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using GCF;
using WellaBex.BusinessLayer;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using WellaBex.Integration.Outlook.OutlookSync.ServiceContracts;
using WellaBex.FileSystem;
using System.Threading.Tasks;

namespace WellaBex.Integration.Outlook.OutlookSync
{
    /// <summary>
    /// The base implementation for the Contact Manager synchronization logic
    /// </summary>
    /// <remarks>Provides general functionality to perform synchronization logic. It would mainly perform:
    /// <list type="bullet">
    /// <item><list type="square">Communicate with the Outlook service to push and pull content changes.</list></item>
    /// <item><list type="square">Process the corresponding Contact Manager functionality supported by the system.</list></item>
    /// </list>
    /// </remarks>
    public class ContactManagerSyncLogicBase : IDisposable, IContactManagerSyncLogicServices
    {
        /// <summary>
        /// Owned by this object once passed in: Dispose flushes and disposes it, so callers must
        /// not reuse the listener after disposing the sync logic.
        /// </summary>
        readonly TraceListener auditListener;
        readonly IOutlookRemoteManagerSyncParameters syncParameters;
        readonly IContactManagerSyncContacts syncContacts;
        readonly IContactManagerSyncTasks syncTasks;
        readonly IContactManagerSyncAppointments syncAppointments;
        readonly ISessionOwnershipManager sessionOwnershipManager;
        readonly ISessionSecurityManager sessionSecurityManager;
        readonly IContactManagerDatabaseServices databaseServices;

        /// <summary>
        /// Reads through to the handler on every access, so it reflects any later change the
        /// handler makes to its own parameters.
        /// </summary>
        public ContactManagerSyncParameters TaskSyncParameters { get { return SyncTasks.SyncParameters; } }
        public ContactManagerSyncParameters CalendarSyncParameters { get { return SyncAppointments.SyncParameters; } }
        public TraceListener AuditListener { get { return this.auditListener; } }
        public IOutlookRemoteManagerSyncParameters SyncParameters { get { return this.syncParameters; } }
        public IContactManagerSyncContacts SyncContacts { get { return this.syncContacts; } }
        public IContactManagerSyncTasks SyncTasks { get { return this.syncTasks; } }
        public IContactManagerSyncAppointments SyncAppointments { get { return this.syncAppointments; } }
        public ISessionOwnershipManager SessionOwnershipManager { get { return this.sessionOwnershipManager; } }
        public ISessionSecurityManager SessionSecurityManager { get { return this.sessionSecurityManager; } }
        public IContactManagerDatabaseServices DatabaseServices { get { return this.databaseServices; } }
        /// <summary>
        /// Copied into IncrementalAnchor of every restriction built by CreateRestrictions, so it
        /// must be set before Run for the pull requests to carry it.
        /// </summary>
        public Nullable<DateTime> SyncAnchor { get; set; }

        #region constructor and dispose

        /// <summary>
        /// All fields are assigned before the Init calls, so each handler receives a fully
        /// populated instance; handlers are initialized in the order appointments, tasks, contacts.
        /// </summary>
        public ContactManagerSyncLogicBase(
            TraceListener auditListener,
            IOutlookRemoteManagerSyncParameters syncParameters,
            IContactManagerSyncContacts syncContacts,
            IContactManagerSyncTasks syncTasks,
            IContactManagerSyncAppointments syncAppointments,
            ISessionOwnershipManager sessionOwnershipManager,
            ISessionSecurityManager sessionSecurityManager,
            IContactManagerDatabaseServices databaseServices)
        {
            // audit listener
            this.auditListener = auditListener;

            // save arguments
            this.syncParameters = syncParameters;
            this.syncContacts = syncContacts;
            this.syncTasks = syncTasks;
            this.syncAppointments = syncAppointments;
            this.sessionOwnershipManager = sessionOwnershipManager;
            this.sessionSecurityManager = sessionSecurityManager;
            this.databaseServices = databaseServices;

            // init stuff
            Init(this.syncAppointments);
            Init(this.syncTasks);
            Init(this.syncContacts);
        }

        /// <summary>
        /// Gives the handler its back reference first; settings validation runs only when the
        /// handler reports a non-empty ObjectTypeId.
        /// </summary>
        void Init(IContactManagerSyncBase syncBase)
        {
            syncBase.Init(this);
            if (!syncBase.ObjectTypeId.IsEmpty)
            {
                syncBase.SyncParameters.ValidateSettings(this.SessionSecurityManager, syncBase.ObjectTypeId);
            }
        }

        public void Dispose()
        { Dispose(true); }

        /// <summary>
        /// Flush comes before Dispose so buffered audit lines reach their target; with disposing
        /// false nothing is released.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (disposing)
            {
                this.auditListener.Flush();
                this.auditListener.Dispose();
            }
        }

        #endregion

        #region long operation

        public event EventHandler OnBeginLongOperation;
        public event EventHandler<LongOperationEventArgs> ProgressReported;

        /// <summary>
        /// The null check lets the event be raised safely when nobody has subscribed.
        /// </summary>
        protected void RaiseBeginLongOperation(EventArgs args)
        {
            if (this.OnBeginLongOperation != null)
            {
                this.OnBeginLongOperation(this, args);
            }
        }

        protected void RaiseProgressReported(LongOperationEventArgs args)
        {
            if (this.ProgressReported != null)
            {
                this.ProgressReported(this, args);
            }
        }

        #endregion

        #region outlook sync worker

        /// <summary>
        /// Both this worker and the context below must be assigned before QueryOutlookForItems,
        /// UpdateItems or Run is called, since they are dereferenced without checks.
        /// </summary>
        public IOutlookSyncWorker OutlookSyncWorker { get; set; }
        public OutlookSyncContextInfo OutlookSyncContextInfo { get; set; }

        /// <summary>
        /// Probes the worker's version first. With SeqVersion of 2 or more it pulls batches through
        /// GetItemsPrepare/GetItemsPick; otherwise, or if the probe throws, it makes one GetItems
        /// call. It reads the handlers' RequestObjectInfo, so PreparePullRequest must have run
        /// first, as Run guarantees before starting this on a background task.
        /// </summary>
        public OutlookItems QueryOutlookForItems()
        {
            IOutlookSyncWorker proxy = this.OutlookSyncWorker;
            bool useQueue = false;
            try
            {
                useQueue = proxy.OutlookSyncVersionInfo().SeqVersion >= 2;
            }
            catch
            {
                useQueue = false;
            }

            // perform query
            // use a worker method if specified. Otherwise perform a single call.
            // The SeqVersion of 2 introduced queuing of operations for seamless AppDomain recycling
            RequestObjectInfo requestContacts = this.SyncContacts.RequestObjectInfo;
            RequestObjectInfo requestTasks = this.SyncTasks.RequestObjectInfo;
            RequestObjectInfo requestAppointments = this.SyncAppointments.RequestObjectInfo;
            OutlookItems items;
            if (useQueue)
            {
                bool randomized = false;
                proxy.GetItemsPrepare(this.OutlookSyncContextInfo, randomized, requestContacts, requestTasks, requestAppointments);
                List<OutlookItems> list = new List<OutlookItems>();

                // Batches are collected until the worker returns null or hands back a batch
                // flagged IsFinal; the final batch is kept, and all batches are merged in the
                // order received.
                while (true)
                {
                    OutlookItems current = proxy.GetItemsPick();
                    if (current == null) { break; }
                    list.Add(current);
                    if (current.IsFinal) { break; }
                }

                items = OutlookItems.Merge(list);
            }
            else
            {
                items = proxy.GetItems(this.OutlookSyncContextInfo, false, requestContacts, requestTasks, requestAppointments);
            }

            // log query results
            AuditListener.WriteLine(string.Format("cl.GetItems() stats: {0:#,##0} contacts, {1:#,##0} tasks, {2:#,##0} appts",
                                                    GetLen(items.Contacts),
                                                    GetLen(items.Tasks),
                                                    GetLen(items.Appointments)));

            // log query results
            AuditListener.WriteLine(ToJson("cl.GetItems()", items));
            // Flushing here puts the counts and full JSON in the log before Run continues, even if
            // a later step fails.
            AuditListener.Flush();
            return items;
        }

        /// <summary>
        /// Sends only the contact update info and the given contacts; task and appointment update
        /// info stay at their defaults and their item arrays are null. Both out responses are
        /// discarded and only the return value is passed back.
        /// </summary>
        public ObjectResponseInfo UpdateItems(OutlookContactInfo[] contacts)
        {
            ObjectResponseInfo resp, respMirror;
            return this.OutlookSyncWorker.UpdateItems(
                out resp,
                out respMirror,
                this.OutlookSyncContextInfo,
                true,
                this.SyncContacts.UpdateInfo,
                default(ObjectInfoUpdate),
                default(ObjectInfoUpdate),
                contacts,
                null,
                null
            );
        }

        #endregion

        #region misc utilities

        /// <summary>
        /// Inserts "will be" or "will NOT be" at {0}; for example getDesc(false, "Tasks {0} deleted
        /// in Clarity") yields "Tasks will NOT be deleted in Clarity".
        /// </summary>
        static string getDesc(bool b, string fmt)
        {
            string desc = null;
            if (b) { desc = "will be"; }
            else { desc = "will NOT be"; }
            return string.Format(fmt, desc);
        }

        /// <summary>
        /// Treats a null collection as empty; otherwise Count() enumerates the sequence when it is
        /// not already a collection.
        /// </summary>
        static int GetLen<T>(IEnumerable<T> a)
        {
            if (a == null) { return 0; }
            return a.Count();
        }

        #endregion

        #region restrictions tracking

        /// <summary>
        /// Initialized once when the class is first used and shared by all instances. If loading
        /// fails the error is shown and an empty tracker is kept, so syncing proceeds with no known
        /// anchors.
        /// </summary>
        readonly static FileBasedSimpleAnchorTracker simpleAnchorTracker = LoadAndTrapErrors();

        #region class FileBasedSimpleAnchorTracker

        /// <summary>
        /// Maps an item Guid to its last known server anchor and persists the map as fixed 24-byte
        /// records: 16 bytes from Guid.ToByteArray followed by 8 bytes from BitConverter for the
        /// Int64, in the machine's byte order.
        /// </summary>
        class FileBasedSimpleAnchorTracker : IServerAnchorTracker
        {
            private readonly string _filePath;
            readonly Dictionary<Guid, long> trackedValues = new Dictionary<Guid, long>();

            public FileBasedSimpleAnchorTracker(string filePath)
            {
                _filePath = filePath;
            }

            /// <summary>
            /// The localObject argument is ignored; lookups depend only on the Guid, and an
            /// untracked Guid yields null.
            /// </summary>
            public long? GetLastKnownServerAnchor(Guid id, object localObject)
            {
                // return inner ID if found. Otherwise NULL.
                return trackedValues.ContainsKey(id) ? (long?)trackedValues[id] : null;
            }

            /// <summary>
            /// A null anchor, a zero anchor or an empty Guid removes the entry instead of storing
            /// it, so zero and unknown are the same. For example, Set(id, null, 0) drops id from
            /// the map.
            /// </summary>
            public void SetLastKnownServerAnchor(Guid id, object localObject, long? value)
            {
                // save ID if a value is provided
                if (value.HasValue && id != Guid.Empty && value.Value != 0) { trackedValues[id] = value.Value; }
                else { trackedValues.Remove(id); } // don't waste space; remove nonexisting values
            }

            /// <summary>
            /// Clearing first makes a reload replace the map rather than add to it; a missing file
            /// leaves it empty. Records are read until a read returns fewer than 24 bytes, so a
            /// trailing partial record is ignored. Each record goes through
            /// SetLastKnownServerAnchor, so zero anchors and empty Guids in the file are dropped.
            /// </summary>
            public void Load()
            {
                trackedValues.Clear();

                if (!File.Exists(_filePath)) { return; }

                // w/GUID, we ask for 24 bytes every time
                byte[] data = new byte[24];

                // we progressively move these 16 bytes into the GUID array
                byte[] guid = new byte[16];

                // FileShare.ReadWrite lets the file be opened while another process still has it
                // open for writing.
                using (FileStream fs = File.Open(_filePath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                {
                    while (true)
                    {
                        int bytesRead = fs.Read(data, 0, data.Length); // attempt to read 24 bytes
                        if (bytesRead != data.Length) { break; } // end of file

                        Array.Copy(data, guid, guid.Length); // move GUID part to the GUID byte array
                        // the remaining 8 bytes of data are for anchor
                        SetLastKnownServerAnchor(new Guid(guid), null, BitConverter.ToInt64(data, 16));
                    }
                }
            }

            /// <summary>
            /// Creates the target folder if needed and rewrites the whole map through
            /// SafeFileSerializer. Records come out in dictionary enumeration order, which Load
            /// does not depend on.
            /// </summary>
            public void Save()
            {
                // generic file serialization for use by different processes
                string dir = Path.GetDirectoryName(_filePath);
                if (!Directory.Exists(dir)) { Directory.CreateDirectory(dir); }
                using (SafeFileSerializer file = new SafeFileSerializer(_filePath))
                {
                    using (Stream fs = file.Create())
                    {
                        foreach (KeyValuePair<Guid, long> kvp in trackedValues)
                        {
                            // save GUID
                            byte[] guid = kvp.Key.ToByteArray();
                            fs.Write(guid, 0, guid.Length);

                            // save the anchor as 64 bits, not depending on int64 size (could break in the future)
                            byte[] data = BitConverter.GetBytes(kvp.Value);
                            fs.Write(data, 0, data.Length);
                        }

                        fs.Flush();
                    }
                }
            }
        }

        /// <summary>
        /// The file lives at WellaBex\OutlookSync\FileBasedSimpleAnchorTracker.dat under the user's
        /// application data folder. Any exception from Load is reported through LogService.ShowEx
        /// instead of escaping the static initializer.
        /// </summary>
        static FileBasedSimpleAnchorTracker LoadAndTrapErrors()
        {
            FileBasedSimpleAnchorTracker tracker = new FileBasedSimpleAnchorTracker(
                Path.Combine(
                    Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData),
                    "WellaBex", "OutlookSync", "FileBasedSimpleAnchorTracker.dat"
                )
            );

            try
            {
                tracker.Load();
            }
            catch (Exception ex)
            {
                LogService.ShowEx(ex, "Exception while reading FileBasedSimpleAnchorTracker");
            }

            return tracker;
        }

        #endregion

        /// <summary>
        /// Set at the start of Run; CreateRestrictions measures its date window from it, so
        /// restrictions built before Run would start from DateTime's default value.
        /// </summary>
        DateTime utcStart;

        /// <summary>
        /// Always carries SyncAnchor. A date window is added only when both day counts are present,
        /// and Math.Abs ignores their signs. Example: daysBack 30 and daysForth -7 give DateMinUtc
        /// = utcStart minus 30 days and DateMaxUtc = utcStart plus 7 days. If either count is null,
        /// no window is set.
        /// </summary>
        RequestObjectInfoRestrictions CreateRestrictions(int? daysBack, int? daysForth)
        {
            RequestObjectInfoRestrictions restrictions = new RequestObjectInfoRestrictions
            {
                IncrementalAnchor = this.SyncAnchor
            };
            if (daysBack != null && daysForth != null)
            {
                restrictions.DateMinUtc = this.utcStart.AddDays(-Math.Abs(daysBack.Value));
                restrictions.DateMaxUtc = this.utcStart.AddDays(Math.Abs(daysForth.Value));
            }
            return restrictions;
        }

        #endregion

        #region main pass

        /// <summary>
        /// Order matters throughout. The start time precedes the restrictions, and the pull
        /// requests precede the background query that reads them. Clarity caching overlaps the
        /// query. Contacts are imported and saved before tasks and appointments, and deletions and
        /// exports are sent after all saves. Progress stays at 0 until the final 100.
        /// </summary>
        public void Run()
        {
            // remember the UTC datestamp we started the run
            this.utcStart = DateTime.UtcNow;

            // dump some settings
            AuditListener.WriteLine(string.Format("Started: {0}", this.utcStart.ToLocalTime()));
            AuditListener.WriteLine(getDesc(this.SyncAppointments.MirrorMeetingsFromOutlook, "Appointments {0} mirrored to Clarity"));

            AuditListener.WriteLine(getDesc(this.SyncContacts.SyncParameters.ImportNewIntoClarity, "New contacts {0} imported to Clarity"));
            AuditListener.WriteLine(getDesc(this.SyncTasks.SyncParameters.ImportNewIntoClarity, "New tasks {0} imported to Clarity"));
            AuditListener.WriteLine(getDesc(this.SyncAppointments.SyncParameters.ImportNewIntoClarity, "New calendars {0} imported to Clarity"));

            AuditListener.WriteLine(getDesc(this.SyncContacts.SyncParameters.ExportNewFromClarity, "New contacts {0} exported to Mail System"));
            AuditListener.WriteLine(getDesc(this.SyncTasks.SyncParameters.ExportNewFromClarity, "New tasks {0} exported to Mail System"));
            AuditListener.WriteLine(getDesc(this.SyncAppointments.SyncParameters.ExportNewFromClarity, "New calendars {0} exported to Mail System"));

            // Contact deletion in Clarity is forced off whatever the configured value, before the
            // log line that reports it and before any import reads it.
            this.SyncContacts.SyncParameters.DeleteInClarity = false;
            AuditListener.WriteLine("Contacts WILL NOT be deleted in Clarity to prevent data loss");
            AuditListener.WriteLine(getDesc(this.SyncTasks.SyncParameters.DeleteInClarity, "Tasks {0} deleted in Clarity"));
            AuditListener.WriteLine(getDesc(this.SyncAppointments.SyncParameters.DeleteInClarity, "Calendars {0} deleted in Clarity"));

            AuditListener.WriteLine(getDesc(this.SyncContacts.SyncParameters.DeleteInOutlook, "Contacts {0} deleted in Mail System"));
            AuditListener.WriteLine(getDesc(this.SyncTasks.SyncParameters.DeleteInOutlook, "Tasks {0} deleted in Mail System"));
            AuditListener.WriteLine(getDesc(this.SyncAppointments.SyncParameters.DeleteInOutlook, "Calendars {0} deleted in Mail System"));

            AuditListener.WriteLine(getDesc(this.SyncContacts.SyncParameters.UpdateInClarity, "Contacts {0} updated in Clarity"));
            AuditListener.WriteLine(getDesc(this.SyncTasks.SyncParameters.UpdateInClarity, "Tasks {0} updated in Clarity"));
            AuditListener.WriteLine(getDesc(this.SyncAppointments.SyncParameters.UpdateInClarity, "Calendars {0} updated in Clarity"));

            AuditListener.WriteLine(getDesc(this.SyncContacts.SyncParameters.UpdateInOutlook, "Contacts {0} updated in Mail System"));
            AuditListener.WriteLine(getDesc(this.SyncTasks.SyncParameters.UpdateInOutlook, "Tasks {0} updated in Mail System"));
            AuditListener.WriteLine(getDesc(this.SyncAppointments.SyncParameters.UpdateInOutlook, "Calendars {0} updated in Mail System"));

            // Uses the backing field directly; it is the same handler that SyncContacts returns.
            if (this.syncContacts.MergeByUniqueContactEmail) { AuditListener.WriteLine("Will merge by unique contact email"); }
            if (this.syncContacts.MergeByUniqueFullName) { AuditListener.WriteLine("Will merge by unique contact name"); }

            AuditListener.Flush();

            RaiseProgressReported(new LongOperationEventArgs(0, "Caching Clarity objects"));

            // load requests
            this.SyncContacts.PreparePullRequest(CreateRestrictions(null, null));
            // Contacts get no date window, while tasks and appointments use the day counts from
            // SyncParameters. Each handler keeps its request in RequestObjectInfo, which the
            // background query and the audit lines below read.
            this.SyncTasks.PreparePullRequest(CreateRestrictions(this.SyncParameters.DaysToSyncTasksBack, this.SyncParameters.DaysToSyncTasksForth));
            this.SyncAppointments.PreparePullRequest(CreateRestrictions(this.SyncParameters.DaysToSyncCalendarBack, this.SyncParameters.DaysToSyncCalendarForth));

            // dump content
            WriteToAudit("reqContacts", this.SyncContacts.RequestObjectInfo);
            WriteToAudit("reqTasks", this.SyncTasks.RequestObjectInfo);
            WriteToAudit("reqAppts", this.SyncAppointments.RequestObjectInfo);

            OutlookItems items;
            // The mail system query runs in parallel with caching Clarity objects. An exception
            // from caching is logged and rethrown once the query has ended, so that the using block
            // disposes a finished task and the caching error is the one that reaches the user.
            using (Task<OutlookItems> task = new Task<OutlookItems>(QueryOutlookForItems))
            {
                // start querying the outlook container
                task.Start();

                // prepare lists of updates in clarity
                try
                {
                    // Each kind is cached only when its SyncParameters has a value; the logged
                    // count comes from the handler's worker after PreparePushRequest.
                    if (this.SyncContacts.SyncParameters.HasValue)
                    {
                        RaiseProgressReported(new LongOperationEventArgs(0, "Caching Clarity contacts"));
                        this.SyncContacts.PreparePushRequest();
                        AuditListener.WriteLine(string.Format("Loaded contacts from Clarity: {0:#,##0} items", this.SyncContacts.Worker.ClarityObjectsCount));
                    }

                    if (this.SyncTasks.SyncParameters.HasValue)
                    {
                        RaiseProgressReported(new LongOperationEventArgs(0, "Caching Clarity tasks"));
                        this.SyncTasks.PreparePushRequest();
                        AuditListener.WriteLine(string.Format("Loaded tasks from Clarity: {0:#,##0} items", this.SyncTasks.Worker.ClarityObjectsCount));
                    }

                    if (this.SyncAppointments.SyncParameters.HasValue)
                    {
                        RaiseProgressReported(new LongOperationEventArgs(0, "Caching Clarity appointments"));
                        this.SyncAppointments.PreparePushRequest();
                        AuditListener.WriteLine(string.Format("Loaded appointments from Clarity: {0:#,##0} items", this.SyncAppointments.Worker.ClarityObjectsCount));
                    }

                    RaiseProgressReported(new LongOperationEventArgs(0, "Waiting for mail system to complete pulling data"));
                }
                catch (Exception ex)
                {
                    LogService.Log(ex);
                    ((IAsyncResult)task).AsyncWaitHandle.WaitOne();
                    throw;
                }

                // Wait rethrows any exception from the mail-system query wrapped in an
                // AggregateException, so a failed query stops the run before any import.
                task.Wait();
                items = task.Result;
            }

            // load up, sync and release the contacts
            if (this.SyncContacts.SyncParameters.HasValue && items.Contacts != null)
            {
                // Contacts are imported only when they are configured and the query returned a
                // contact list; the shared anchor tracker is passed so anchors can be read and
                // updated during import.
                this.SyncContacts.Import(items.Contacts, simpleAnchorTracker);
                RaiseProgressReported(new LongOperationEventArgs(0, "Importing Contacts"));
                this.SyncContacts.CompleteImportIntoClarity();
            }

            // store remaining changes
            // it's important to do this even if there are no import changes since client-provided objects need be saved
            if (this.SyncContacts.SyncParameters.ImportNewIntoClarity || this.SyncContacts.SyncParameters.UpdateInClarity)
            {
                RaiseProgressReported(new LongOperationEventArgs(0, "Saving WellaBex contacts"));
                this.SyncContacts.Worker.SaveChanges();
            }

            // prepare export list before Tasks wherein Milestones will be done. Contacts can be added in the meantime
            this.SyncContacts.PrepareExportList();

            // load up, sync and release meetings and tasks. Wait until the very last
            if ((this.SyncTasks.SyncParameters.HasValue || this.SyncAppointments.SyncParameters.HasValue) && (items.Tasks != null || items.Appointments != null))
            {
                // Entered only when tasks or appointments are configured and the query returned at
                // least one of those lists; each list is imported only if present.
                RaiseProgressReported(new LongOperationEventArgs(0, "Enumerating changes for tasks and meetings"));

                if (items.Tasks != null) { this.SyncTasks.Import(items.Tasks, simpleAnchorTracker); }
                if (items.Appointments != null) { this.SyncAppointments.Import(items.Appointments, simpleAnchorTracker); }

                // Appointment new-export lists are prepared before task ones, and each only when
                // that kind exports new Clarity items.
                if (this.SyncAppointments.SyncParameters.ExportNewFromClarity) { this.SyncAppointments.PrepareNewExportList(); }
                if (this.SyncTasks.SyncParameters.ExportNewFromClarity) { this.SyncTasks.PrepareNewExportList(); }

                // The general export list is prepared only for kinds whose pull request exists.
                if (this.SyncTasks.RequestObjectInfo != null) { this.SyncTasks.PrepareExportList(); }
                if (this.SyncAppointments.RequestObjectInfo != null) { this.SyncAppointments.PrepareExportList(); }

                // store remaining changes
                // it's important to do this even if there are no import changes since client-provided objects need be saved
                bool saveTasks = this.SyncTasks.SyncParameters.ImportNewIntoClarity || this.SyncTasks.SyncParameters.UpdateInClarity;
                bool saveAppts = this.SyncAppointments.SyncParameters.ImportNewIntoClarity || this.SyncAppointments.SyncParameters.UpdateInClarity;

                // Both saves run inside one long-running notification scope, which ends after the
                // second save.
                if (saveAppts || saveTasks)
                {
                    using (NotificationService.NotifyLongRunningStatus("Outlook Sync: saving Tasks and Meetings", this))
                    {
                        if (saveTasks)
                        {
                            RaiseProgressReported(new LongOperationEventArgs(0, "Saving WellaBex Tasks"));
                            this.SyncTasks.Worker.SaveChanges();
                        }

                        if (saveAppts)
                        {
                            RaiseProgressReported(new LongOperationEventArgs(0, "Saving WellaBex Meetings"));
                            this.SyncAppointments.Worker.SaveChanges();
                        }
                    }
                }
            }

            // we need to save as soon as we can to get ClarityID for the contacts we've just imported
            if (this.SyncContacts.Worker.ClarityObjectsCount > 0)
            {
                // Contacts can therefore be saved twice in one run, once right after import and
                // again here after tasks and meetings, provided the worker holds cached contacts
                // and imports or updates are enabled.
                if (this.SyncContacts.SyncParameters.ImportNewIntoClarity || this.SyncContacts.SyncParameters.UpdateInClarity)
                {
                    RaiseProgressReported(new LongOperationEventArgs(0, "Saving WellaBex contacts"));
                    this.SyncContacts.Worker.SaveChanges();
                }
            }

            // update contacts manager list of pending export items
            // internally it'll go to the database and pull contacts that need updating
            // PERF: we might remove the interface method and roll it into Worker.SaveChanges
            RaiseProgressReported(new LongOperationEventArgs(0, "Exporting changes from Clarity"));
            this.SyncContacts.ExportLargeDataSetFromClarity();

            // only delete contacts
            ObjectInfoUpdate a = this.SyncContacts.UpdateInfo;
            // When the contact update info lists deletions, UpdateItems(null) sends that info with
            // no contact items ahead of the combined export call below.
            if (a.DeleteObjects != null && a.DeleteObjects.Length > 0)
            {
                UpdateItems(null);
            }

            // export updates in tasks and appointments if there are any..
            // NOTE: never export in pairs because one might fail!!
            OutlookTaskInfo[] exportTasks = this.SyncTasks.GetToExport();
            // GetToExport must return an array, never null, since Length is read directly; each
            // exported item is traced as its subject followed by its Id.
            if (exportTasks.Length > 0) { Trace.WriteLine(string.Format("Exporting tasks {0}: {1}", exportTasks.Length, string.Join(", ", exportTasks.Select(x => x.Subject + " " + x.Id)))); }

            OutlookAppointmentInfo[] exportAppointments = this.SyncAppointments.GetToExport();
            if (exportAppointments.Length > 0) { Trace.WriteLine(string.Format("Exporting appointments {0}: {1}", exportAppointments.Length, string.Join(", ", exportAppointments.Select(x => x.Subject + " " + x.Id)))); }

            ObjectInfoUpdate taskUpdate = this.SyncTasks.UpdateInfo;
            ObjectInfoUpdate appointmentUpdate = this.SyncAppointments.UpdateInfo;
            ObjectResponseInfo spProxyResponse, instance, outlookProxyResponse;

            // One combined call sends the contact, task and appointment update info together with
            // the three export arrays. The anchor tracker is saved right after it, so anchors
            // changed during import reach the file.
            instance = this.OutlookSyncWorker.UpdateItems(
                out spProxyResponse,
                out outlookProxyResponse,
                this.OutlookSyncContextInfo,
                true,
                a,
                taskUpdate,
                appointmentUpdate,
                this.SyncContacts.GetToExport(),
                exportTasks,
                exportAppointments
            );

            // save the updated anchors
            // NOTE: in case of error when export items the updated state might be wrong..
            simpleAnchorTracker.Save();

            RaiseProgressReported(new LongOperationEventArgs(0, "Cleaning WellaBex items"));

            RaiseProgressReported(new LongOperationEventArgs(0, "Cleaning Outlook items"));
            // A failure while disposing the mail-system cache is logged and swallowed, so the run
            // still reports 100 percent.
            try { this.OutlookSyncWorker.DisposeOutlookItemsCache(); }
            catch (Exception ex) { LogService.Log(ex, "OutlookRemoteManager::DisposeOutlookItemsCache"); }
            RaiseProgressReported(new LongOperationEventArgs(100, "Sync done"));
        }

        /// <summary>
        /// A null request logs "name is null". Otherwise the JSON is followed by the date window
        /// when either bound is set, for example "reqTasks={...};;DateMinUtc=...; DateMaxUtc=...",
        /// with the doubled semicolon coming from ToJson's trailing one. Restrictions must be
        /// non-null on any request passed in.
        /// </summary>
        void WriteToAudit(string name, RequestObjectInfo info)
        {
            if (info == null) { AuditListener.WriteLine(string.Format("{0} is null", name)); return; }
            string data = ToJson(name, info);

            if (info.Restrictions.DateMaxUtc != null || info.Restrictions.DateMinUtc != null)
            {
                data += string.Format(";DateMinUtc={0}; DateMaxUtc={1}", info.Restrictions.DateMinUtc, info.Restrictions.DateMaxUtc);
            }

            AuditListener.WriteLine(data);
        }

        /// <summary>
        /// Serialization errors are caught and their message is embedded in place of the JSON, so
        /// audit logging never throws from here. The result always has the form "name=value;".
        /// </summary>
        static string ToJson<T>(string varName, T obj)
        {
            string json = null;
            try { json = GCF.ToJson(obj); }
            catch (Exception ex) { json = "(unable to json: " + ex.Message + ")"; }
            return string.Format("{0}={1};", varName, json);
        }

        #endregion
    }
}
