/*
 * Synchronizes task objects of type T with Outlook tasks through the same load, import and export
 * cycle that ContactManagerSyncAppointments uses. LoadCachedObjects fills mapTasks and clears
 * state, and Import applies incoming Outlook tasks and marks their ids processed.
 * PrepareNewExportList queues editable tasks Outlook did not report, and PrepareExportList turns
 * queued tasks into OutlookTaskInfo items returned by GetToExport. Import also looks up unknown
 * ids in the database and keeps created stubs in mapTasks, and completion status travels in both
 * directions.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using WellaBex.CommonData;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync
{
    public class ContactManagerSyncTasks<T> : ContactManagerSyncBase<T>, IContactManagerSyncTasks
        where T: class, IHasId
    {
        private readonly IContactManagerSyncClarityWorker<T> innerWorker;
        private readonly Converter<T, IContactManagerTaskDataWrapper> wrapper;

        /// <summary>
        /// Tasks known for this run, keyed by Id: loaded ones plus those Import found in the
        /// database or created.
        /// </summary>
        private readonly Dictionary<Guid, T> mapTasks = new Dictionary<Guid, T>();
        /// <summary>
        /// Tasks queued for export by Import when the server wins and by PrepareNewExportList.
        /// </summary>
        private readonly Dictionary<Guid, T> exportTasks = new Dictionary<Guid, T>();
        /// <summary>
        /// Ids of every task Import received; they gate updates in PrepareExportList and are
        /// excluded by PrepareNewExportList.
        /// </summary>
        private readonly HashSet<Guid> processedTasks = new HashSet<Guid>();
        private List<OutlookTaskInfo> toExportTasks = new List<OutlookTaskInfo>();

        public ContactManagerSyncTasks(IContactManagerSyncClarityWorker<T> worker, Converter<T, IContactManagerTaskDataWrapper> wrapper, ObjectTypeID typeId)
            : base(typeId)
        {
            this.innerWorker = worker;
            this.wrapper = wrapper;
        }

        protected override IContactManagerSyncClarityWorker<T> InnerWorker
        {
            get { return innerWorker; }
        }

        /// <summary>
        /// Requires request info from PreparePullRequest. A task qualifies only if its start date
        /// matches the request and it is assigned to the current user, and then only when
        /// ExportNewFromClarity is on, or when UpdateInOutlook is on and Import received the task.
        /// </summary>
        public override void PrepareExportList()
        {
            if (this.RequestObjectInfo != null)
            {
                foreach (var o in this.exportTasks.Values)
                {
                        IContactManagerTaskDataWrapper wrapped = this.Wrap(o);

                        if (this.RequestObjectInfo.IsMatch(wrapped.StartDate) && wrapped.IsAssignedToCurrentUser)
                        {
                            if (
                                this.SyncParameters.ExportNewFromClarity ||
                                (this.SyncParameters.UpdateInOutlook && processedTasks.Contains(o.Id))
                                )
                            {
                                var task = new OutlookTaskInfo();

                                task.Id = o.Id;

                                task.EntryID = wrapped.GetLinkedRemoteId();

                                task.Body = wrapped.Notes;
                                task.Subject = wrapped.Subject;
                                task.StartDate = Helpers.CreateNullableDate(wrapped.StartDate);
                                task.DueDate = Helpers.CreateNullableDate(wrapped.DueDate);

                                // A completed task is sent only if Import received it, so
                                // completed tasks Outlook did not report are skipped before their
                                // sync flag is touched; incomplete tasks leave Status at its
                                // default.
                                if (wrapped.IsComplete)
                                {
                                    if (!processedTasks.Contains(o.Id))
                                    {
                                        continue;
                                    }

                                    task.Status = TaskStatus.Complete;
                                }

                                wrapped.SetSyncWithOutlookEnabled(null);

                                this.toExportTasks.Add(task);
                            }
                        }
                }
            }
        }

        protected IContactManagerTaskDataWrapper Wrap(T value)
        {
            return this.wrapper(value);
        }

        /// <summary>
        /// Queues editable tasks that Import did not receive; an id already in the queue keeps its
        /// entry.
        /// </summary>
        public void PrepareNewExportList()
        {
            foreach (var o in this.mapTasks.Values)
            {
                {
                    IContactManagerTaskDataWrapper wrapped = this.Wrap(o);

                    if (wrapped.AllowEdit)
                    {
                        if (!this.processedTasks.Contains(o.Id))
                        {
                            if (this.exportTasks.ContainsKey(o.Id) == false)
                                this.exportTasks[o.Id] = o;
                        }
                    }
                }
            }
        }

        public OutlookTaskInfo[] GetToExport()
        {
            return this.toExportTasks.ToArray();
        }

        /// <summary>
        /// Clears every collection before loading, so nothing from an earlier run remains; a
        /// repeated Id keeps the last object.
        /// </summary>
        public override void LoadCachedObjects()
        {
            this.mapTasks.Clear();
            this.exportTasks.Clear();
            this.processedTasks.Clear();
            this.toExportTasks.Clear();

            foreach (T o in this.InnerWorker.EnumerateLoadedObjects())
            {
                this.mapTasks[o.Id] = o;
            }
        }

        public static DateTime AdjustTime(DateTime newTime, DateTime oldTime)
        {
            return Helpers.AdjustTime(newTime, oldTime);
        }

        /// <summary>
        /// Unknown non-empty ids are first looked up in the database and cached, so a task outside
        /// the loaded set is updated rather than recreated. A known task assigned to the current
        /// user then goes through ResolveSyncDirection. An unknown id is queued for deletion or
        /// created as a stub, under the same rules the appointment import uses.
        /// </summary>
        public void Import(IEnumerable<OutlookTaskInfo> source, IServerAnchorTracker anchorTracker)
        {
            var undeleteObjects = new HashSet<Guid>();

            foreach (var newObject in source)
            {
                // Guid.Empty skips the lookup and, unless already mapped, goes down the new-item
                // path.
                if (newObject.Id != Guid.Empty && !this.mapTasks.ContainsKey(newObject.Id))
                {
                    // first search in database
                    var task = this.InnerWorker.LoadFromDatabase(newObject.Id);
                    if (task != null)
                    {
                        this.mapTasks[newObject.Id] = task;
                    }
                }


                bool bProcessWrapped = false;
                IContactManagerTaskDataWrapper currentNew = null;

                if (this.mapTasks.ContainsKey(newObject.Id))
                {
                    T current = this.mapTasks[newObject.Id];
                    currentNew = Wrap(current);

                    if (currentNew.IsAssignedToCurrentUser)
                    {
                        var conflictResult = this.ResolveSyncDirection(newObject, currentNew, anchorTracker);

                        switch (conflictResult)
                        {
                            case SyncConflictResult.ServerWins:
                                // Queued only when the due date matches the request, while
                                // PrepareExportList later filters on the start date.
                                if (this.SyncParameters.UpdateInOutlook && this.RequestObjectInfo.IsMatch(currentNew.DueDate))
                                {
                                    this.exportTasks[newObject.Id] = current;
                                    // we do NOT update wrapped object since we are in a Pull
                                }
                                break;

                            // Undecided matches neither case, so the task is only marked
                            // processed.
                            case SyncConflictResult.LocalWins:
                                if (this.SyncParameters.UpdateInClarity)
                                {
                                    bProcessWrapped = true;
                                }
                                break;
                        }
                    }
                }
                else
                {
                    bool doCreate = false;

                    if (this.SyncParameters.DeleteInOutlook && this.Worker.DetectHasBeenDeleted(newObject.Id))
                    {
                        undeleteObjects.Add(newObject.Id);
                    }
                    else
                        if (this.SyncParameters.ImportNewIntoClarity)
                        {
                            doCreate = true;
                        }

                    if (doCreate)
                    {
                        var created = this.InnerWorker.CreateStub(newObject.Id);
                        
                        // Create new task and set wrapper reference
                        if (created != null)
                        {
                            // Stored in mapTasks, so a repeated id later in the same source
                            // updates this stub instead of creating another.
                            this.mapTasks[newObject.Id] = created;
                            currentNew = Wrap(created);
                            bProcessWrapped = true;
                        }
                    }

                }

                    if (bProcessWrapped && currentNew != null)
                {
                    // Each date goes through Helpers.AdjustTime, so an Outlook time of exactly
                    // midnight keeps the previous time of day.
                    if (newObject.DateCompleted.Set && newObject.DateCompleted.DateTime != null)
                    {
                        currentNew.CompletedDate = AdjustTime(newObject.DateCompleted.DateTime.Value, currentNew.CompletedDate);
                    }

                    if (newObject.StartDate.Set && newObject.StartDate.DateTime != null)
                    {
                        currentNew.StartDate = AdjustTime(newObject.StartDate.DateTime.Value, currentNew.StartDate);
                    }

                    if (newObject.DueDate.Set && newObject.DueDate.DateTime != null)
                    {
                        currentNew.DueDate = AdjustTime(newObject.DueDate.DateTime.Value, currentNew.DueDate);
                    }

                    // Blank or whitespace Subject and Body never overwrite existing text.
                    if (!String.IsNullOrWhiteSpace(newObject.Subject))
                    {
                        currentNew.Subject = newObject.Subject;
                    }

                    if (!String.IsNullOrWhiteSpace(newObject.Body))
                    {
                        currentNew.Notes = newObject.Body;
                    }

                    // Only ever sets IsComplete to true; any other status leaves it as it was.
                    if (newObject.Status == TaskStatus.Complete)
                    {
                        currentNew.IsComplete = true;
                    }

                    // Saves with Outlook's LastUpdated and returns the id under which the server
                    // anchor is recorded.
                    var currentNewId = currentNew.SaveAsRemotelyUpdated(newObject.LastUpdated);

                    if (anchorTracker != null)
                    {
                        if (currentNew.SyncAnchor.HasValue)
                        {
                            anchorTracker.SetLastKnownServerAnchor(currentNewId, currentNew, currentNew.SyncAnchor.Value);
                        }
                    }
                }

                // Every incoming id is marked, whatever happened to it above.
                this.processedTasks.Add(newObject.Id);
            }

            if (undeleteObjects.Any())
            {
                // Merged with deletions already queued in the update object, skipping ids already
                // present.
                this.AddToDelete(undeleteObjects.ToArray());
            }
        }
    }
}
