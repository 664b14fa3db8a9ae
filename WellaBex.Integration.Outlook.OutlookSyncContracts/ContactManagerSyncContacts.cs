using System;
using System.Collections.Generic;
using System.Linq;
using WellaBex.CommonData;
using WellaBex.Integration.Outlook.OutlookSync.DataContracts;

namespace WellaBex.Integration.Outlook.OutlookSync
{
    /// <summary>
    /// Contact step of the contact manager sync, built like the task and appointment steps: Import
    /// takes the mail system's contacts (conflicts decided by ResolveSyncDirection), new ones are
    /// created or, with the merge options, joined to the one existing contact with the same e-mail
    /// or full name; the export lists the contacts the mail system must get or update.
    /// </summary>
    public class ContactManagerSyncContacts<T> : ContactManagerSyncBase<T>, IContactManagerSyncContacts
        where T : class, IHasId
    {
        private readonly IOutlookSyncContext syncContext;
        private readonly IContactManagerSyncClarityWorker<T> innerWorker;
        private readonly IContactDeduplicationLoader<T> deduplication;
        private readonly Converter<T, IContactManagerContactDataWrapper> wrapper;

        private readonly Dictionary<Guid, T> mapContacts = new Dictionary<Guid, T>();
        private readonly Dictionary<Guid, T> exportContacts = new Dictionary<Guid, T>();
        private readonly HashSet<Guid> processedContacts = new HashSet<Guid>();
        private readonly List<Guid> acknowledged = new List<Guid>();
        private readonly List<OutlookContactInfo> toExportContacts = new List<OutlookContactInfo>();

        public ContactManagerSyncContacts(IOutlookSyncContext syncContext, IContactManagerSyncClarityWorker<T> worker,
            IContactDeduplicationLoader<T> deduplication, Converter<T, IContactManagerContactDataWrapper> wrapper, ObjectTypeID typeId)
            : base(typeId)
        {
            this.syncContext = syncContext;
            this.innerWorker = worker;
            this.deduplication = deduplication;
            this.wrapper = wrapper;
        }

        public bool MergeByUniqueContactEmail { get; set; }

        public bool MergeByUniqueFullName { get; set; }

        /// <summary>
        /// When set, exported contacts carry a FileAs of "Last, First".
        /// </summary>
        public bool OverwriteContactFileAs { get; set; }

        protected override IContactManagerSyncClarityWorker<T> InnerWorker
        {
            get { return innerWorker; }
        }

        private IContactManagerContactDataWrapper Wrap(T value)
        {
            return wrapper(value);
        }

        public override void LoadCachedObjects()
        {
            mapContacts.Clear();
            exportContacts.Clear();
            processedContacts.Clear();
            acknowledged.Clear();
            toExportContacts.Clear();

            foreach (T o in InnerWorker.EnumerateLoadedObjects())
                mapContacts[o.Id] = o;
        }

        private string GetSmtpAddress(OutlookContactInfo contact)
        {
            if (string.IsNullOrWhiteSpace(contact.Email1Address))
                return null;
            return syncContext == null ? contact.Email1Address : syncContext.GetSmtpAddress(contact.Email1Address, contact.Email1AddressType);
        }

        /// <summary>
        /// The one existing contact with the same e-mail or full name, when the merge options allow
        /// it; more than one candidate means no merge.
        /// </summary>
        private T FindUniqueMatch(OutlookContactInfo contact)
        {
            if (deduplication == null || !(MergeByUniqueContactEmail || MergeByUniqueFullName))
                return null;
            string email = MergeByUniqueContactEmail ? GetSmtpAddress(contact) : null;
            string fullName = MergeByUniqueFullName ? contact.FullName : null;
            if (string.IsNullOrEmpty(email) && string.IsNullOrEmpty(fullName))
                return null;
            var matches = deduplication.FindMatchingContacts(email, fullName).GroupBy(m => m.Id).Select(g => g.First()).Take(2).ToArray();
            return matches.Length == 1 ? matches[0] : null;
        }

        public void Import(IEnumerable<OutlookContactInfo> source, IServerAnchorTracker anchorTracker)
        {
            var deleteInOutlook = new HashSet<Guid>();

            foreach (var newObject in source)
            {
                if (newObject.Id != Guid.Empty && !mapContacts.ContainsKey(newObject.Id))
                {
                    var found = InnerWorker.LoadFromDatabase(newObject.Id);
                    if (found != null)
                        mapContacts[newObject.Id] = found;
                }

                IContactManagerContactDataWrapper current = null;
                bool apply = false;
                bool isNew = false;

                T existing;
                if (newObject.Id != Guid.Empty && mapContacts.TryGetValue(newObject.Id, out existing))
                {
                    current = Wrap(existing);
                    // A contact is kept in step when it is synced with the mail system (the desktop's contacts are
                    // never "assigned", unlike tasks and meetings).
                    if (current.IsSyncWithOutlookEnabled())
                    {
                        switch (ResolveSyncDirection(newObject, current, anchorTracker))
                        {
                            case SyncConflictResult.ServerWins:
                                if (SyncParameters.UpdateInOutlook)
                                    exportContacts[newObject.Id] = existing;
                                break;
                            case SyncConflictResult.LocalWins:
                                apply = SyncParameters.UpdateInClarity && current.AllowEdit;
                                break;
                        }
                    }
                }
                else if (SyncParameters.DeleteInOutlook && newObject.Id != Guid.Empty && Worker.DetectHasBeenDeleted(newObject.Id))
                {
                    deleteInOutlook.Add(newObject.Id);
                }
                else if (SyncParameters.ImportNewIntoClarity)
                {
                    T match = FindUniqueMatch(newObject);
                    if (match != null)
                    {
                        // The mail system's item is joined to the existing contact: it gets the
                        // contact's data and id back through the export.
                        current = Wrap(match);
                        current.SetSyncWithOutlookEnabled(newObject.EntryID);
                        exportContacts[match.Id] = match;
                        acknowledged.Add(newObject.Id);
                        processedContacts.Add(match.Id);
                    }
                    else
                    {
                        Guid id = newObject.Id == Guid.Empty ? Guid.NewGuid() : newObject.Id;
                        T created = InnerWorker.CreateStub(id);
                        if (created != null)
                        {
                            mapContacts[id] = created;
                            current = Wrap(created);
                            apply = true;
                            isNew = true;
                            acknowledged.Add(newObject.Id);
                        }
                    }
                }

                if (apply && current != null)
                {
                    CopyToContact(newObject, current, isNew);
                    Guid savedId = current.SaveAsRemotelyUpdated(newObject.LastUpdated);
                    if (anchorTracker != null && current.SyncAnchor.HasValue)
                        anchorTracker.SetLastKnownServerAnchor(savedId, current, current.SyncAnchor.Value);
                }

                processedContacts.Add(newObject.Id);
            }

            if (deleteInOutlook.Any())
                AddToDelete(deleteInOutlook.ToArray());
        }

        /// <summary>
        /// Takes the mail system's names, title, e-mail, phones, business address and company
        /// (an unknown company becomes a new account); blank values keep what the contact has.
        /// </summary>
        private void CopyToContact(OutlookContactInfo source, IContactManagerContactDataWrapper target, bool isNew)
        {
            CContact data = target.CommonObject ?? new CContact();
            data.FirstName = Pick(source.FirstName, data.FirstName);
            data.MiddleName = Pick(source.MiddleName, data.MiddleName);
            data.LastName = Pick(source.LastName, data.LastName);
            data.SuffixName = Pick(source.Suffix, data.SuffixName);
            data.Title = Pick(source.JobTitle, data.Title);
            data.Email = Pick(GetSmtpAddress(source), data.Email);
            data.Phone = Pick(source.BusinessTelephoneNumber, data.Phone);
            data.Mobile = Pick(source.MobileTelephoneNumber, data.Mobile);
            data.Fax = Pick(source.BusinessFaxNumber, data.Fax);

            if (!string.IsNullOrWhiteSpace(source.BusinessAddressStreet) || !string.IsNullOrWhiteSpace(source.BusinessAddressCity)
                || !string.IsNullOrWhiteSpace(source.BusinessAddressPostalCode) || !string.IsNullOrWhiteSpace(source.BusinessAddressCountry))
            {
                string[] street = (source.BusinessAddressStreet ?? "").Replace("\r\n", "\n").Split(new[] { '\n' }, 2);
                data.Address = new CAddressInfo
                {
                    Address1 = street[0],
                    Address2 = street.Length > 1 ? street[1] : null,
                    City = source.BusinessAddressCity,
                    State = source.BusinessAddressState,
                    ZipCode = source.BusinessAddressPostalCode,
                    Country = string.IsNullOrWhiteSpace(source.BusinessAddressCountry) ? default(CCountryInfo)
                        : Parent.DatabaseServices.ResolveCountry(source.BusinessAddressCountry),
                };
            }
            target.UpdateWith(data);

            string company = source.CompanyName == null ? null : source.CompanyName.Trim();
            if (!string.IsNullOrEmpty(company) && !string.Equals(company, target.AccountName, StringComparison.CurrentCultureIgnoreCase))
            {
                IAccountRefObject account = Parent.DatabaseServices.GetAccountRefByName(company);
                Guid accountId = account != null ? account.AccountId : Parent.DatabaseServices.CreateAccountByName(company);
                target.SetAccountId(accountId, isNew);
            }

            if (!string.IsNullOrWhiteSpace(source.Body))
                target.GetExtendedFieldsProvider().ImportNote(source.Body, true);

            target.SetSyncWithOutlookEnabled(source.EntryID);
        }

        private static string Pick(string value, string current)
        {
            return string.IsNullOrWhiteSpace(value) ? current : value.Trim();
        }

        /// <summary>
        /// The mail system's new items taken over by this import, so it stops offering them.
        /// </summary>
        public void CompleteImportIntoClarity()
        {
            if (UpdateInfo != null && acknowledged.Count > 0)
                UpdateInfo.AcknowlegdeObjects = (UpdateInfo.AcknowlegdeObjects ?? new Guid[0]).Concat(acknowledged).Distinct().ToArray();
        }

        /// <summary>
        /// Queues the contacts to export: new ones (editable, sync enabled, not received in this
        /// import) when ExportNewFromClarity is set, next to the updates found during Import.
        /// </summary>
        public override void PrepareExportList()
        {
            if (RequestObjectInfo == null || !SyncParameters.ExportNewFromClarity)
                return;
            foreach (var o in mapContacts.Values)
            {
                if (processedContacts.Contains(o.Id) || exportContacts.ContainsKey(o.Id))
                    continue;
                var wrapped = Wrap(o);
                if (wrapped.AllowEdit && wrapped.IsSyncWithOutlookEnabled())
                    exportContacts[o.Id] = o;
            }
        }

        /// <summary>
        /// Turns the queued contacts into the mail system's form; runs after the contacts were
        /// saved, so new ones carry their stored data.
        /// </summary>
        public void ExportLargeDataSetFromClarity()
        {
            toExportContacts.Clear();
            foreach (var o in exportContacts.Values)
            {
                var wrapped = Wrap(o);
                CContact data = wrapped.CommonObject;
                if (data == null)
                    continue;
                CAddressInfo address = data.Address ?? new CAddressInfo();
                var contact = new OutlookContactInfo
                {
                    Id = o.Id,
                    EntryID = wrapped.GetLinkedRemoteId(),
                    LastUpdated = wrapped.LastModifiedTrackedUtc,
                    FirstName = data.FirstName,
                    MiddleName = data.MiddleName,
                    LastName = data.LastName,
                    Suffix = data.SuffixName,
                    FullName = data.FullName,
                    JobTitle = data.Title,
                    Email1Address = data.Email,
                    BusinessTelephoneNumber = data.Phone,
                    MobileTelephoneNumber = data.Mobile,
                    BusinessFaxNumber = data.Fax,
                    CompanyName = wrapped.AccountName,
                    BusinessAddressStreet = string.IsNullOrEmpty(address.Address2) ? address.Address1 : address.Address1 + "\r\n" + address.Address2,
                    BusinessAddressCity = address.City,
                    BusinessAddressState = address.State,
                    BusinessAddressPostalCode = address.ZipCode,
                    BusinessAddressCountry = address.CountryName,
                };
                if (OverwriteContactFileAs)
                    contact.FileAs = string.IsNullOrEmpty(data.FirstName) ? data.LastName : data.LastName + ", " + data.FirstName;
                toExportContacts.Add(contact);
            }
        }

        public OutlookContactInfo[] GetToExport()
        {
            return toExportContacts.ToArray();
        }
    }
}
