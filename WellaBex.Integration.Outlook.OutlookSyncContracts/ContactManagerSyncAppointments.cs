/*
 * Synchronizes meeting objects of type T with Outlook appointments in both directions. An injected
 * worker enumerates, creates and detects deleted objects, and a converter wraps each T so its
 * meeting fields can be read and written. LoadCachedObjects resets all state and fills
 * mapMeetings, and Import applies incoming Outlook appointments, records each id it saw and queues
 * meetings to send back. PrepareNewExportList adds meetings Outlook did not report to that queue,
 * and PrepareExportList turns the queue into OutlookAppointmentInfo items that GetToExport
 * returns. The shared dictionaries and sets carry state between these calls, so their results
 * depend on what LoadCachedObjects last loaded.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using WellaBex.CommonData;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync
{
    public class ContactManagerSyncAppointments<T> : ContactManagerSyncBase<T>, IContactManagerSyncAppointments
        where T: class, IHasId
    {
        private readonly IContactManagerSyncClarityWorker<T> innerWorker;
        /// <summary>
        /// Turns a T into the wrapper used for every field read and write; Wrap invokes it on each
        /// call rather than keeping the result.
        /// </summary>
        private readonly Converter<T, IContactManagerAppointmentDataWrapper> wrapper;
        /// <summary>
        /// Backing field for MirrorMeetingsFromOutlook; Import reads it directly to skip conflict
        /// resolution and let Outlook win.
        /// </summary>
        private bool mirrorMeetingsFromOutlook;

        /// <summary>
        /// Meetings loaded by LoadCachedObjects, keyed by Id; Import looks incoming ids up here to
        /// choose between updating an existing meeting and the new-item path.
        /// </summary>
        private readonly Dictionary<Guid, T> mapMeetings = new Dictionary<Guid, T>();
        /// <summary>
        /// Ids of every appointment Import received, whatever its outcome; PrepareNewExportList
        /// excludes them, and PrepareExportList lets them through when UpdateInOutlook is on.
        /// </summary>
        private readonly HashSet<Guid> processedAppointments = new HashSet<Guid>();
        /// <summary>
        /// Meetings queued for export, filled by Import when the server side wins and by
        /// PrepareNewExportList; keyed by Id so each meeting is queued once.
        /// </summary>
        private readonly Dictionary<Guid, T> exportAppts = new Dictionary<Guid, T>();
        /// <summary>
        /// Output of PrepareExportList, read by GetToExport; only LoadCachedObjects clears it.
        /// </summary>
        private List<OutlookAppointmentInfo> toExportAppointments = new List<OutlookAppointmentInfo>();

        public ContactManagerSyncAppointments(IContactManagerSyncClarityWorker<T> worker, Converter<T, IContactManagerAppointmentDataWrapper> wrapper, ObjectTypeID typeId)
            : base(typeId)
        {
            this.innerWorker = worker;
            this.wrapper = wrapper;
        }

        protected override IContactManagerSyncClarityWorker<T> InnerWorker
        {
            get { return innerWorker; }
        }

        protected IContactManagerAppointmentDataWrapper Wrap(T value)
        {
            return wrapper(value);
        }

        /// <summary>
        /// Queues each loaded meeting that Import did not receive. A meeting that is already queued
        /// keeps its existing entry.
        /// </summary>
        public void PrepareNewExportList()
        {
            foreach (var o in this.mapMeetings.Values)
            {
                var wrapped = this.Wrap(o);
                
                if (!this.processedAppointments.Contains(o.Id) && !this.exportAppts.ContainsKey(o.Id))
                {
                    this.exportAppts.Add(o.Id, o);
                }
            }
        }

        /// <summary>
        /// Builds items only when PreparePullRequest produced request info; a queued meeting must
        /// start inside the requested range and be assigned to the current user.
        /// </summary>
        public override void PrepareExportList()
        {
            if (this.RequestObjectInfo != null)
            {
                foreach (var o in this.exportAppts.Values)
                {
                    {
                        IContactManagerAppointmentDataWrapper wrapped = this.Wrap(o);

                        if (RequestObjectInfo.IsMatch(wrapped.StartDate) && wrapped.IsAssignedToCurrentUser)
                        {
                            // ExportNewFromClarity admits every queued meeting; without it, only
                            // meetings Import received are sent, and then only when
                            // UpdateInOutlook is on.
                            if (
                                this.SyncParameters.ExportNewFromClarity ||
                                (this.SyncParameters.UpdateInOutlook && processedAppointments.Contains(o.Id))
                                )
                            {
                                var appt = new OutlookAppointmentInfo();

                                appt.Id = o.Id;
                                // The linked remote id becomes the Outlook EntryID of the exported
                                // item.
                                appt.EntryID = wrapped.GetLinkedRemoteId();

                                appt.Body = wrapped.Notes;
                                appt.Subject = wrapped.Subject;
                                appt.AllDayEvent = wrapped.AllDayEvent;
                                appt.Start = Helpers.CreateNullableDate(wrapped.StartDate);
                                appt.End = Helpers.CreateNullableDate(wrapped.EndDate);
                                appt.Location = wrapped.Location;

                                // ReminderOverrideDefault is true in both branches, and the cast
                                // truncates the interval to whole minutes, e.g. 90.5 minutes
                                // becomes 90.
                                if (!wrapped.RemEnabled)
                                {
                                    appt.ReminderSet = false;
                                    appt.ReminderOverrideDefault = true;
                                }
                                else
                                {
                                    appt.ReminderSet = true;
                                    appt.ReminderOverrideDefault = true;
                                    appt.ReminderMinutesBeforeStart = (int)(wrapped.RemInterval.TotalMinutes);
                                }

                                wrapped.SetSyncWithOutlookEnabled(null);

                                this.toExportAppointments.Add(appt);
                            }
                        }
                    }
                }
            }
        }

        public OutlookAppointmentInfo[] GetToExport()
        {
            // Returns a new array, so callers cannot change the internal list.
            return this.toExportAppointments.ToArray();
        }

        /// <summary>
        /// Clears all four collections before loading, so ids, queues and exports from an earlier
        /// load do not carry over; a repeated Id overwrites the earlier object.
        /// </summary>
        public override void LoadCachedObjects()
        {
            mapMeetings.Clear();
            processedAppointments.Clear();
            exportAppts.Clear();
            toExportAppointments.Clear();

            bool isStart = false;
            foreach (T o in this.InnerWorker.EnumerateLoadedObjects())
            {
                // Logs the concrete type once, taken from the first object enumerated; an empty
                // enumeration logs nothing.
                if (!isStart)
                {
                    isStart = true;
                    this.auditListener.WriteLine(string.Format("Mapping objects of type {0}", o.GetType().FullName));
                }

                mapMeetings[o.Id] = o;
                this.auditListener.WriteLine(string.Format("Enumerated id {0}", o.Id));
            }
        }

        public bool MirrorMeetingsFromOutlook
        {
            get
            {
                return this.mirrorMeetingsFromOutlook;
            }
            // Turning mirroring on rewrites the shared SyncParameters. Deletions and new items
            // then flow into Clarity, updates come from Outlook, and nothing is created, deleted
            // or updated in Outlook. Turning it off leaves the parameters as they are.
            set
            {
                this.mirrorMeetingsFromOutlook = value;

                if (this.mirrorMeetingsFromOutlook)
                {
                    // delete by outlook and create stubs for new meetings from oulook
                    this.SyncParameters.DeleteInClarity = true;
                    this.SyncParameters.DeleteInOutlook = false;
                    this.SyncParameters.ExportNewFromClarity = false;
                    this.SyncParameters.ImportNewIntoClarity = true;

                    // update from outlook
                    this.SyncParameters.UpdateInClarity = true;
                    this.SyncParameters.UpdateInOutlook = false;
                }
            }
        }

        /// <summary>
        /// All-day times are taken as given so their midnight stays; other times go through
        /// Helpers.AdjustTime, which replaces an exact midnight with the old time of day.
        /// </summary>
        public static DateTime AdjustTime(DateTime newTime, DateTime oldTime, bool isAllDay)
        {
            if (!isAllDay)
            {
                return Helpers.AdjustTime(newTime, oldTime);
            }
            else
            {
                return newTime;
            }
        }

        /// <summary>
        /// A null source does nothing. A known meeting assigned to the current user goes through
        /// conflict resolution. For an unknown id, DeleteInOutlook plus a worker-reported deletion
        /// queues it for deletion, and otherwise ImportNewIntoClarity creates a stub. Outlook
        /// fields are copied and saved only when Outlook wins or a stub was created.
        /// </summary>
        public void Import(IEnumerable<OutlookAppointmentInfo> source, IServerAnchorTracker anchorTracker)
        {
            if (source != null)
            {
                var undeleteObjects = new HashSet<Guid>();
                foreach (var newObject in source)
                {
                    IContactManagerAppointmentDataWrapper newMeetingWrapped = null;
                    bool processWrapped = false;
                    
                    if (mapMeetings.ContainsKey(newObject.Id))
                    {
                        T existingMeeting = mapMeetings[newObject.Id];

                        newMeetingWrapped = this.Wrap(existingMeeting);

                        if (newMeetingWrapped.IsAssignedToCurrentUser)
                        {
                            // With mirroring on, Outlook always wins; otherwise
                            // ResolveSyncDirection decides, and Undecided matches neither case, so
                            // the meeting is left untouched.
                            var conflictResult = mirrorMeetingsFromOutlook ? SyncConflictResult.LocalWins : this.ResolveSyncDirection(newObject, newMeetingWrapped, anchorTracker);

                            switch (conflictResult)
                            {
                                case SyncConflictResult.ServerWins:
                                    if (this.SyncParameters.UpdateInOutlook)
                                    {
                                        // Queued so PrepareExportList can send the Clarity version
                                        // back; the id is also marked processed below, which lets
                                        // it pass the UpdateInOutlook check there.
                                        this.exportAppts[newObject.Id] = existingMeeting;

                                        // we do NOT update wrapped object since we are in a Pull
                                    }
                                    break;

                                case SyncConflictResult.LocalWins:
                                    if (this.SyncParameters.UpdateInClarity)
                                    {
                                        processWrapped = true;
                                    }
                                    break;
                            }


                        }
                        else
                        {
                            this.auditListener.WriteLine(string.Format("Meeting {0} is not assigned to current user, therefore it's out of sync", newObject.Id));
                        }
                    }
                    else
                    {
                        var doCreate = false;

                        if (this.SyncParameters.DeleteInOutlook && this.Worker.DetectHasBeenDeleted(newObject.Id))
                        {
                            // Collected across the loop and passed to AddToDelete in one call at
                            // the end.
                            undeleteObjects.Add(newObject.Id);
                        }
                        else
                            if (this.SyncParameters.ImportNewIntoClarity)
                            {
                                doCreate = true;
                            }

                        if (doCreate)
                        {
                            // Create new meeting and set wrapper reference
                            var newStub = this.InnerWorker.CreateStub(newObject.Id);

                            // A null stub leaves processWrapped false, so nothing is copied or
                            // saved for this id.
                            if (newStub != null)
                            {
                                processWrapped = true;
                                newMeetingWrapped = this.Wrap(newStub);
                            }
                        }
                    }

                    if (processWrapped && newMeetingWrapped != null)
                    {
                        #region Map data

                        #region Reminder

                        // A null ReminderSet leaves both reminder fields untouched; otherwise the
                        // minutes are copied even when the reminder is off.
                        if (newObject.ReminderSet != null)
                        {
                            newMeetingWrapped.RemEnabled = newObject.ReminderSet.Value;
                            newMeetingWrapped.RemInterval = TimeSpan.FromMinutes(newObject.ReminderMinutesBeforeStart);
                        }

                        #endregion

                        if (newObject.Recipients != null)
                        {
                            // Recipients are applied only when the list is present; a null list
                            // keeps the current contacts.
                            newMeetingWrapped.UpdateContactFromRecipients(newObject.Recipients);
                        }

                        // Blank or whitespace text never overwrites a value, so clearing a field
                        // in Outlook does not clear it here; Subject and Body follow the same
                        // rule.
                        if (!String.IsNullOrWhiteSpace(newObject.Location))
                        {
                            newMeetingWrapped.Location = newObject.Location;
                        }

                        // Set before the dates because AdjustTime reads the new AllDayEvent value,
                        // so an all-day start keeps midnight instead of taking the old time of
                        // day.
                        newMeetingWrapped.AllDayEvent = newObject.AllDayEvent;

                        #region Dates

                        if (newObject.Start.Set && newObject.Start.DateTime != null)
                        {
                            newMeetingWrapped.StartDate = AdjustTime(newObject.Start.DateTime.Value, newMeetingWrapped.StartDate, newMeetingWrapped.AllDayEvent);
                        }

                        if (newObject.End.Set && newObject.End.DateTime != null)
                        {
                            newMeetingWrapped.EndDate = AdjustTime(newObject.End.DateTime.Value, newMeetingWrapped.EndDate, newMeetingWrapped.AllDayEvent);
                        }

                        #endregion

                        if (!String.IsNullOrWhiteSpace(newObject.Subject))
                        {
                            newMeetingWrapped.Subject = newObject.Subject;
                        }

                        if (!String.IsNullOrWhiteSpace(newObject.Body))
                        {
                            newMeetingWrapped.Notes = newObject.Body;
                        }

                        #endregion

                        // Saves with Outlook's LastUpdated as the remote timestamp and returns the
                        // id under which the new server anchor is recorded.
                        var newMeetingWrappedId = newMeetingWrapped.SaveAsRemotelyUpdated(newObject.LastUpdated);

                        if (anchorTracker != null)
                        {
                            // A meeting without a sync anchor after saving records nothing in the
                            // tracker.
                            if (newMeetingWrapped.SyncAnchor.HasValue)
                            {
                                anchorTracker.SetLastKnownServerAnchor(newMeetingWrappedId, newMeetingWrapped, newMeetingWrapped.SyncAnchor);
                            }
                        }
                    }

                    // Every incoming id is marked, including those that were skipped, queued for
                    // deletion or left undecided.
                    processedAppointments.Add(newObject.Id);
                }


                if (undeleteObjects.Any())
                {
                    // Merged with any deletions already queued in the update object.
                    this.AddToDelete(undeleteObjects.ToArray());
                }
            }
        }
    }
}
