/*
 * Shared core for syncing one object type with Outlook. It holds the sync parameters, builds the
 * pull request, merges deletion lists and decides which side wins a conflict. PreparePullRequest
 * must run first, since it creates the ObjectInfoUpdate that AddToDelete and PreparePushRequest
 * write to. PreparePushRequest then reloads objects through the worker and the derived class's
 * LoadCachedObjects. Init links the parent services, and all logging goes through the parent's
 * audit listener.
 */
using System;
using System.Collections.Generic;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using System.Linq;
using System.Diagnostics;
using WellaBex.CommonData;

namespace WellaBex.Integration.Outlook.OutlookSync
{
    public abstract class ContactManagerSyncBase<T> : IContactManagerSyncBase where T:class, IHasId
    {
        private readonly ObjectTypeID typeId;
        private ObjectInfoUpdate updateInfo;
        private RequestObjectInfo requestObjectInfo;
        /// <summary>
        /// Held weakly, so Parent yields null if the parent object has been collected.
        /// </summary>
        private WeakReference parentReference;

        public ContactManagerSyncBase(ObjectTypeID typeId)
        {
            this.typeId = typeId;
        }

        public ObjectTypeID ObjectTypeId
        {
            get { return typeId; }
        }

        protected abstract IContactManagerSyncClarityWorker<T> InnerWorker { get; }

        protected TraceListener auditListener
        {
            get { return this.Parent.AuditListener; }
        }

        /// <summary>
        /// Compares Outlook's LastUpdated with the tracked Clarity modification time. A difference
        /// above 5 seconds means Outlook wins; a newer server anchor or a negative difference means
        /// the server wins; anything else is Undecided. E.g. 10 s gives LocalWins, 3 s with anchor
        /// 8 over a recorded 7 gives ServerWins, and 3 s with no recorded anchor gives Undecided.
        /// </summary>
        protected SyncConflictResult ResolveSyncDirection<TLocal>(TLocal localObject, IContactManagerDataWrapperBase remoteObject, IServerAnchorTracker anchorTracker) where TLocal:OutlookItemBase
        {
            long? currentServerAnchor = null;
            bool? isMiss = null;
            if (anchorTracker != null)
            {
                currentServerAnchor = remoteObject.SyncAnchor;

                if (currentServerAnchor.HasValue)
                {
                    var knownAnchor = anchorTracker.GetLastKnownServerAnchor(localObject.Id, localObject);

                    if (knownAnchor.HasValue)
                    {
                        // Stays null without a tracker, a current anchor or a recorded anchor, so
                        // only the timestamps decide.
                        isMiss = currentServerAnchor.Value > knownAnchor.Value;
                    }
                }

            }

            var diffSec = localObject.LastUpdated.Subtract(remoteObject.LastModifiedTrackedUtc).TotalSeconds;

            SyncConflictResult decision;

            if (diffSec > 5)
            {
                decision = SyncConflictResult.LocalWins;
            }
            else
                if (isMiss == true || diffSec < 0)
                {
                    decision = SyncConflictResult.ServerWins;
                }
                else
                {
                    decision = SyncConflictResult.Undecided;
                }

            auditListener.WriteLine(string.Format("{5}: conflict for {0} {1}/{2}, timestamp local-remote={3:0.0}s, threshold {4:0}s, local ts {6} remote {7}", localObject.GetType().Name, localObject.ObjectName, localObject.Id, diffSec, 5, decision, localObject.LastUpdated, remoteObject.LastModifiedTrackedUtc));

            // Records the current anchor after deciding, so the next comparison reports a miss
            // only if the server anchor grows again.
            if (anchorTracker != null && currentServerAnchor.HasValue)
            {
                anchorTracker.SetLastKnownServerAnchor(localObject.Id, localObject, currentServerAnchor.Value);
            }

            return decision;
        }

        public IContactManagerSyncClarityWorker Worker
        {
            get { return this.InnerWorker; }
        }

        private readonly ContactManagerSyncParameters contactSyncParameters = new ContactManagerSyncParameters();

        public ContactManagerSyncParameters SyncParameters
        {
            get { return contactSyncParameters; }
        }

        public ObjectInfoUpdate UpdateInfo
        {
            get { return updateInfo; }
        }

        /// <summary>
        /// Appends ids not already queued and keeps the existing DeleteObjects first; duplicates
        /// within ids are dropped too. It relies on PreparePullRequest having created updateInfo.
        /// </summary>
        protected void AddToDelete(Guid[] ids)
        {
            if (ids != null && ids.Length > 0)
            {
                var existing = new HashSet<Guid>();

                if (updateInfo.DeleteObjects != null)
                {
                    foreach (var deleteOutlookItem in updateInfo.DeleteObjects)
                    {
                        existing.Add(deleteOutlookItem.ID);
                    }
                }

                {
                    var newDelObjects = new List<DeleteOutlookItem>();

                    foreach (var id in ids)
                    {
                        if (existing.Add(id))
                        {
                            newDelObjects.Add(new DeleteOutlookItem() { ID = id });
                        }
                    }

                    // The array is replaced only when at least one new id was added.
                    if (newDelObjects.Any())
                    {
                        if (this.UpdateInfo.DeleteObjects != null)
                        {
                            newDelObjects.InsertRange(0, this.updateInfo.DeleteObjects);
                        }

                        this.updateInfo.DeleteObjects = newDelObjects.ToArray();
                    }
                }
            }
        }

        public RequestObjectInfo RequestObjectInfo
        {
            get { return requestObjectInfo; }
        }

        /// <summary>
        /// Starts a cycle with new request info and a fresh update object; when the sync parameters
        /// have no value the request is null and no restrictions are copied.
        /// </summary>
        public void PreparePullRequest(RequestObjectInfoRestrictions restrictions)
        {
            requestObjectInfo = this.CreateRequestObjectInfo();
            updateInfo = new ObjectInfoUpdate();

            if (requestObjectInfo != null)
            {
                requestObjectInfo.Restrictions = restrictions;
                updateInfo.Restrictions = restrictions;
            }
        }

        /// <summary>
        /// Does nothing without request info from PreparePullRequest. All Clarity objects are
        /// loaded before LoadCachedObjects, so the cache reflects what the worker now holds.
        /// </summary>
        public void PreparePushRequest()
        {
            if (requestObjectInfo != null)
            {
                updateInfo.Restrictions = requestObjectInfo.Restrictions;
                // Outlook may create items only when exporting new Clarity items is allowed, and
                // deleted items are collected only when deletions flow into Clarity.
                updateInfo.BlockCreateNewObjects = !SyncParameters.ExportNewFromClarity;
                updateInfo.CollectDeletedObjects = SyncParameters.DeleteInClarity;
                this.Worker.LoadAllClarityObjects();
                this.LoadCachedObjects();

                if (SyncParameters.DeleteInOutlook)
                {
                    // This merges with any deletions queued by AddToDelete during Import.
                    var detected = this.Worker.DetectObjectsToDeleteInContactManager();
                    if (detected != null)
                    {
                        this.AddToDelete(detected.Select(d => d.ID).ToArray());
                    }
                }
            }
        }

        private RequestObjectInfo CreateRequestObjectInfo()
        {
            if (this.SyncParameters.HasValue)
            {
                var retVal = new RequestObjectInfo();

                // Custom property names are requested only when the setting returns true.
                if (GCF.Settings.GetSettingBool("OutlookSync", "HandleUserProperties") == true)
                {
                    retVal.CustomPropertyNames = this.Worker.GetCustomPropertyNames();
                }

                retVal.RequestNewItems = this.SyncParameters.ImportNewIntoClarity;
                retVal.RequestDeletedItems = this.SyncParameters.DeleteInClarity;

                return retVal;
            }
            else
            {
                return null;
            }
        }
        
        public abstract void LoadCachedObjects();
        public abstract void PrepareExportList();

        /// <summary>
        /// May be called once; a second call throws InvalidOperationException.
        /// </summary>
        public void Init(IContactManagerSyncLogicServices parent)
        {
            if (parentReference != null)
            {
                throw new InvalidOperationException();
            }

            parentReference = new WeakReference(parent);
        }

        protected IContactManagerSyncLogicServices Parent
        {
            get { return parentReference.Target as IContactManagerSyncLogicServices; }
        }
    }
}
