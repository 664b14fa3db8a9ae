/*
 * Adapts one ApiTask to the appointment wrapper used by the Outlook sync code. Every property
 * reads or writes that task directly, so edits land on the object the caller supplied. Nullable
 * task fields are turned into plain values with defaults: today for dates, false for flags and
 * zero minutes for the reminder. Recipient matching asks the contacts worker for a contact by
 * email, then by parsed name, and links the first match to the task. Remote-id linking goes
 * through the sync factory only when one was supplied.
 */
using System;

using WellaBex.Integration.ApiSyncClient.ApiObjects;
using WellaBex.CommonData;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;
using WellaBex.Integration.Outlook.OutlookSync;

namespace WellaBex.Integration.ApiSyncClient
{
    class ContactManagerAppointmentDataWrapper : IContactManagerAppointmentDataWrapper
    {
        /// <summary>
        /// The wrapped task, set once in the constructor and shared by every property and method.
        /// </summary>
        private readonly ApiTask t;
        private readonly IContactNameParser parser;
        private readonly ApiSyncFactory apiSyncFactory;
        private readonly ApiSyncWorkerContacts contactWorker;

        public ContactManagerAppointmentDataWrapper(ApiTask task, ApiSyncWorkerContacts syncWorkerContacts, ApiSyncFactory apiSyncFactory)
        {
            t = task;
            // The name parser comes from the service locator and is used only when a recipient's
            // email finds no contact.
            GCF.GetService(out parser);
            this.contactWorker = syncWorkerContacts;
            this.apiSyncFactory = apiSyncFactory;
        }

        /// <summary>
        /// A missing end date reads as today, so reading and writing the value back turns a null
        /// date into a concrete one.
        /// </summary>
        public DateTime EndDate
        {
            get
            {
                return t.EndDate ?? DateTime.Today;
            }
            set
            {
                t.EndDate = value;
            }
        }

        public long? SyncAnchor
        {
            get
            {
                // Null when the task has no anchor info; otherwise the anchor's serial number.
                return t.AnchorInfo == null ? (long?)null : t.AnchorInfo.SerNum;
            }
        }

        public bool AllDayEvent
        {
            get
            {
                return t.AllDayEvent ?? false;
            }
            set
            {
                t.AllDayEvent = value;
            }
        }

        public string Location
        {
            get
            {
                return t.Location;
            }
            set
            {
                t.Location = value;
            }
        }

        /// <summary>
        /// Recipients are tried in order, and the first one that resolves to a contact sets
        /// ContactId and ends the method, so at most one contact is linked. If recipients is null
        /// or nothing matches, ContactId is left unchanged.
        /// </summary>
        public void UpdateContactFromRecipients(EmailRecipientInfo[] recipients)
        {
            if (recipients != null)
            {
                foreach (var recipient in recipients)
                {
                    ApiContact contact = null;
                    if (!string.IsNullOrEmpty(recipient.Email))
                    {
                        contact = contactWorker.GetByEmail(recipient.Email);
                    }
                    
                    // Name lookup is a fallback when there was no email or the email matched
                    // nothing. A name match is accepted only if the recipient has no email or the
                    // candidate holds that email. For example, a recipient with two name matches
                    // and the email a@x links only the candidate that has a@x.
                    if (contact == null && !string.IsNullOrEmpty(recipient.Name))
                    {
                        var cn = parser.ParseFullName(recipient.Name);
                        var possibilities = contactWorker.GetByNames(cn.FirstName, cn.LastName, cn.MiddleName, cn.SuffixName);
                        foreach (var possibility in possibilities)
                        {
                            if (string.IsNullOrEmpty(recipient.Email) || possibility.HasEmail(recipient.Email))
                            {
                                contact = possibility;
                                break;
                            }
                        }
                    }

                    if (contact != null)
                    {
                        t.ContactId = contact.ContactId;
                        return;
                    }
                }
            }
        }

        public bool RemEnabled
        {
            get
            {
                return t.ReminderEnabled ?? false;
            }
            set
            {
                t.ReminderEnabled = value;
            }
        }

        public TimeSpan RemInterval
        {
            get
            {
                // Stored as whole minutes, and the setter truncates: 90 seconds is stored as 1 and
                // reads back as one minute.
                return TimeSpan.FromMinutes(t.ReminderInterval ?? 0);
            }
            set
            {
                t.ReminderInterval = (int) value.TotalMinutes;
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
        /// Saves nothing and ignores lastUpdated; it only reports the task's id.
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
                // The last edit time is passed through the contacts worker's AdjustTime before it
                // is reported as the tracked UTC time.
                return contactWorker.AdjustTime(t.LastEditDate);
            }
            
        }
        
        public void SetSyncWithOutlookEnabled(string remoteId)
        {
            // Without a sync factory this does nothing, and GetLinkedRemoteId returns null in the
            // same case.
            if (apiSyncFactory != null)
            {
                apiSyncFactory.SetRemoteId(t, remoteId);
            }
        }

        public string GetLinkedRemoteId()
        {
            return apiSyncFactory == null ? null : apiSyncFactory.GetRemoteId(t);
        }
    }
}
