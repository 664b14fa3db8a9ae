/*
 * Adapts one ApiTask to the task wrapper used by the Outlook sync code, reading and writing the
 * task's fields in place. Missing start and completion dates read as today. Completion is mapped
 * to and from the task's Status text. The edit time is adjusted through the supplied time
 * adjuster, and remote-id linking goes through the sync factory when one was given.
 */
using System;
using WellaBex.Integration.ApiSyncClient.ApiObjects;
using WellaBex.Integration.Outlook.OutlookSync;

namespace WellaBex.Integration.ApiSyncClient
{
    class ContactManagerTaskDataWrapper : IContactManagerTaskDataWrapper
    {
        private readonly ApiTask t;
        private readonly IApiTimeAdjuster apiWorker;
        private readonly ApiSyncFactory apiSyncFactory;

        public ContactManagerTaskDataWrapper(ApiTask task, IApiTimeAdjuster apiWorker, ApiSyncFactory apiSyncFactory)
        {
            t = task;
            this.apiWorker = apiWorker;
            this.apiSyncFactory = apiSyncFactory;
        }

        public DateTime DueDate
        {
            get
            {
                return t.DueDate;
            }
            set
            {
                t.DueDate = value;
            }
        }

        public DateTime CompletedDate
        {
            get
            {
                // A null completion date reads as today, even when the task is not complete.
                return t.CompleteDate ?? DateTime.Today;
            }
            set
            {
                t.CompleteDate = value;
            }
        }

        public bool IsComplete
        {
            get
            {
                // Only the exact text "Completed" counts as complete; any other status, including
                // null, reads as not complete.
                return t.Status == "Completed";
            }
            set
            {
                // Status is written only when completion actually changes. Setting false on a task
                // that is not complete keeps its current status text. Completing writes
                // "Completed", and un-completing a completed task writes "In Process".
                if (IsComplete != value)
                {
                    t.Status = value ? "Completed" : "In Process";
                }
            }
        }

        public DateTime StartDate
        {
            get
            {
                return t.StartDate ?? DateTime.Today;
            }
            set
            {
                t.StartDate = value;
            }
        }

        public string Subject
        {
            get
            {
                return t.NameSubject;
            }
            set
            {
                t.NameSubject = value;
            }
        }

        public string Notes
        {
            get
            {
                return t.Notes;
            }
            set
            {
                t.Notes = value;
            }
        }

        /// <summary>
        /// Saves nothing and ignores lastUpdated; it returns the task's id.
        /// </summary>
        public Guid SaveAsRemotelyUpdated(DateTime lastUpdated)
        {
            return t.Id;
        }

        public bool AllowEdit
        {
            get { return true; }
        }

        public bool IsAssignedToCurrentUser
        {
            get { return true; }
        }

        public DateTime LastModifiedTrackedUtc
        {
            get
            {
                // The last edit date goes through the time adjuster before it is reported as the
                // tracked UTC time.
                return apiWorker.AdjustTime(t.LastEditDate);
            }
        }

        public void SetSyncWithOutlookEnabled(string remoteId)
        {
            if (apiSyncFactory != null)
            {
                apiSyncFactory.SetRemoteId(t, remoteId);
            }
        }

        public string GetLinkedRemoteId()
        {
            return apiSyncFactory == null ? null : apiSyncFactory.GetRemoteId(t);
        }

        public long? SyncAnchor
        {
            get
            {
                return t.AnchorInfo == null ? (long?) null : t.AnchorInfo.SerNum;
            }
        }
    }
}
