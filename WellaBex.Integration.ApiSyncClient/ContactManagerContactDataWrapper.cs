/*
 * Adapts an API contact to the contact-manager sync interfaces, so the sync engine reads and
 * writes contact fields, addresses, extra coordinates, custom fields and notes directly on the
 * wrapped object. Each read builds a new common-data object from the contact. Each write copies
 * values back, the main data through the contact's setter methods after the contact is switched
 * into API write mode. Extra coordinates live in the contact's Coords list and are created on
 * demand for writes. Remote-id linking is delegated to the sync factory when one is given, and the
 * lead-import and type-list calls throw NotSupportedException.
 */
using System;
using System.Linq;
using WellaBex.CommonData;
using WellaBex.CommonData.CacheControl;
using WellaBex.Integration.ApiSyncClient.ApiObjects;
using WellaBex.Integration.Outlook.OutlookSync;
using WellaBex.BusinessLayer;
using ILeadRefObject = WellaBex.CommonData.ILeadRefObject;

namespace WellaBex.Integration.ApiSyncClient
{
    class ContactManagerContactDataWrapper : IContactManagerContactDataWrapper, IContactManagerDataWrapperBase,
        IObjectWrapper<CContact>, IContactExtendedFieldProvider, ICustomFieldProvider, IExtraCoordsProvider,
        INoteProvider, ITypeListProvider
    {
        /// <summary>
        /// Cache entry name; it is paired with the wrapper's type to form the full key.
        /// </summary>
        private const string CacheName = "HasExtraCoord";

        private readonly ApiContact c;
        private readonly IApiTimeAdjuster apiAdjuster;
        private readonly ApiSyncFactory apiSyncFactory;

        public ApiContact ApiContact
        {
            get { return c; }
        }

        public IHasAuditInfo AuditInfo
        {
            get { return c; }
        }

        public ContactManagerContactDataWrapper(ApiContact contact, IApiTimeAdjuster apiSyncAdjuster, ApiSyncFactory apiSyncFactory)
        {
            c = contact;
            apiAdjuster = apiSyncAdjuster;
            this.apiSyncFactory = apiSyncFactory;
        }


        public void UpdateWith(CContact data)
        {
            Data = data;
        }

        public long? SyncAnchor
        {
            // Null when the contact carries no anchor info.
            get { return c.AnchorInfo != null ? c.AnchorInfo.SerNum : null; }
        }

        public CContact Data
        {
            get
            {
                // A new CContact is built on every read, so edits to the returned object reach the
                // contact only when it is assigned back through the setter.
                return new CContact
                {
                    AccountId = c.AccountId,
                    ContactId = c.ContactId,
                    Title = c.Title,
                    Email = c.Email,
                    Fax = c.Fax,
                    CommonName = c.CommonName,
                    Mobile = c.Mobile,
                    OwnerId = c.OwnerID,
                    Phone = c.Phone,
                    Address = c.GetAddress()
                };
            }
            set
            {
                // Write mode is switched on before the setters run and is left on afterwards.
                // AccountId, ContactId and OwnerId are not written by this setter.
                c.ApiWriteMode = true;
                c.SetEmail(value.Email);
                c.SetMobile(value.Mobile);
                c.SetPhone(value.Phone);
                c.SetFax(value.Fax);
                c.SetTitle(value.Title);
                c.CommonName = value.CommonName;
                c.SetAddress(value.Address);
            }
        }

        public Guid AccountId
        {
            // A contact without an account reads as Guid.Empty.
            get { return c.AccountId.GetValueOrDefault(); }
            set { c.AccountId = value; }
        }


        public string AccountName
        {
            // Null when the contact's Account is not populated.
            get { return c.Account != null ? c.Account.Name : null; }
        }


        public string Title
        {
            get
            {
                return c.Title;
            }
            set
            {
                c.Title = value;
            }
        }



        public string Fax
        {
            get
            {
                return c.Fax;
            }
            set
            {
                c.Fax = value;
            }
        }



        public CAddressInfo Address
        {
            get
            {
                return new CAddressInfo
                {
                    Address1 = c.Address1,
                    Address2 = c.Address2,
                    City = c.City,
                    Country = new CCountryInfo { Code = c.Country, Name = c.CountryName },
                    State = c.State,
                    ZipCode = c.ZipCode
                };
            }
            set
            {
                c.Address1 = value.Address1;
                c.Address2 = value.Address2;
                c.City = value.City;
                c.State = value.State;
                c.ZipCode = value.ZipCode;
                // CountryCode and CountryName on the incoming address feed the contact's Country
                // and CountryName, mirroring how the getter builds the CCountryInfo.
                c.Country = value.CountryCode;
                c.CountryName = value.CountryName;
            }
        }


        public CAddressInfo GetExtraAddress(Guid coordId)
        {
            return GetExtraAddress(coordId, false);
        }

        /// <summary>
        /// Returns the first coord of the given type, so duplicates beyond the first are ignored.
        /// If none exists and autoCreate is set, it adds a new coord with a fresh id tagged as a
        /// contact coord, creating the list when it is null. It returns null only when nothing
        /// matches and autoCreate is false.
        /// </summary>
        private ApiCoord GetCoord(Guid coordId, bool autoCreate)
        {
            if (c.Coords != null)
            {
                var oCoord = c.Coords.FirstOrDefault(cx => cx.CoordTypeID == coordId);
                if (oCoord != null)
                    return oCoord;
            }

            if (autoCreate)
            {
                var newCoord = new ApiCoord
                {
                    CoordTypeID = coordId,
                    ID = Guid.NewGuid(),
                    ObjectTypeID = (Guid)ObjectTypeID.ContactID
                };
                if (c.Coords == null)
                    c.Coords = new System.Collections.Generic.List<ApiCoord>();
                c.Coords.Add(newCoord);
                return newCoord;
            }
            return null;
        }

        public CAddressInfo GetExtraAddress(Guid coordId, bool autoCreate)
        {
            // With autoCreate true, a missing coord is added to the contact even though this call
            // only reads.
            var coord = GetCoord(coordId, autoCreate);
            if (coord == null)
                return null;
            return new CAddressInfo
            {
                Address1 = coord.Line1,
                Address2 = coord.Line2,
                City = coord.City,
                Country = new CCountryInfo { Code = coord.Country, Name = coord.CountryName },
                ZipCode = coord.ZipCode,
                State = coord.State
            };
        }

        public SetCoordResult SetExtraAddress(Guid coordId, CAddressInfo address)
        {
            // The coord is always created if missing, so this path never returns NotSet.
            var coord = GetCoord(coordId, true);
            coord.Line1 = address.Address1;
            coord.Line2 = address.Address2;
            coord.State = address.State;
            coord.ZipCode = address.ZipCode;
            coord.City = address.City;
            coord.Country = address.CountryCode;
            coord.CountryName = address.CountryName;
            return GetSetCoordResult(coord);
        }

        public SetCoordResult SetExtraCoord(Guid coordId, string value, bool emptyOnly)
        {
            // The coord is created before emptyOnly is checked, so a missing coord of this type is
            // added to the contact whichever branch follows.
            var coord = GetCoord(coordId, true);
            // With emptyOnly, an existing non-empty value is kept and NotSet is returned.
            if (!emptyOnly || string.IsNullOrEmpty(coord.Coord))
            {
                coord.Coord = value;
                return GetSetCoordResult(coord);
            }
            return SetCoordResult.NotSet;
        }

        /// <summary>
        /// Returns CoordinatesSet whatever the coord holds.
        /// </summary>
        private static SetCoordResult GetSetCoordResult(ApiCoord coord)
        {
            return SetCoordResult.CoordinatesSet;
        }

        public string GetExtraCoord(Guid coordId)
        {
            var coord = GetCoord(coordId, false);
            // Null when no coord of that type exists; nothing is created.
            return coord != null ? coord.Coord : null;
        }

        /// <summary>
        /// The option is read from the API once and then cached for the session as a bool. A
        /// missing number counts as 0, which is false.
        /// </summary>
        public bool HasExtraCooords
        {
            get
            {
                ISessionCache cache;
                GCF.GetService(out cache);

                // Keyed by the wrapper's runtime type, so all contact wrappers in the session
                // share one cached value.
                var cacheKey = GetType();
                var cachedValue = cache.GetCache(cacheKey, CacheName);
                // An absent or non-bool entry falls through to the API read.
                if (cachedValue is bool)
                    return (bool)cachedValue;

                var requestOptionWorker = new ApiSyncWorkerBase<ApiOption>("options", "");
                // For example, a stored ValueNumber of 2 gives true, while 0 gives false.
                var result = requestOptionWorker.LoadFromDatabase(OptionConstants.Multicoords).ValueNumber.GetValueOrDefault(0f) != 0f;
                cache.SetCache(result, cacheKey, CacheName, CacheLevel.Global);
                return result;
            }
        }


        /// <summary>
        /// Matches by FieldId first and falls back to a case-insensitive match on the field's Name.
        /// </summary>
        public IExtendedField FindExtendedField(IExtendedDescriptorInfo field)
        {
            if (c.Custom != null)
            {
                var found = c.Custom.FirstOrDefault(cx => cx.FieldId == field.FieldId);
                if (found != null)
                    return found;
            }
            return FindExtendedField(field.Name);
        }

        public IExtendedField FindExtendedField(string name)
        {
            if (c.Custom != null)
                return c.Custom.FirstOrDefault(cx => cx.Field != null && string.Equals(cx.Field.Name, name, StringComparison.InvariantCultureIgnoreCase));
            return null;
        }

        public void AddNote(string note)
        {
            if (c.ContactNotes == null)
                c.ContactNotes = new System.Collections.Generic.List<ApiNote>();
            // The note is only appended to the contact's list here; nothing is sent by this call.
            c.ContactNotes.Add(new ApiNote { Note = note });
        }

        public bool IsSyncWithOutlookEnabled()
        {
            return true;
        }

        public Guid SaveAsRemotelyUpdated(DateTime lastUpdated)
        {
            return c.Id;
        }

        public bool AllowEdit { get { return true; } }

        public bool IsAssignedToCurrentUser { get { return true; } }

        public DateTime LastModifiedTrackedUtc
        {
            // A contact with no edit date reports the current UTC time, so it looks freshly
            // modified. Otherwise the API time is converted by the adjuster.
            get { return c.LastEditDate.HasValue ? apiAdjuster.AdjustTime(c.LastEditDate.Value) : DateTime.UtcNow; }
        }

        public void SetSyncWithOutlookEnabled(string remoteId)
        {
            // Without a sync factory this does nothing, and GetLinkedRemoteId returns null.
            if (apiSyncFactory != null)
                apiSyncFactory.SetRemoteId(c, remoteId);
        }

        public string GetLinkedRemoteId()
        {
            return apiSyncFactory != null ? apiSyncFactory.GetRemoteId(c) : null;
        }

        public IContactExtendedFieldProvider GetExtendedFieldsProvider()
        {
            return this;
        }

        public void SetAccountId(Guid value, bool modeNew)
        {
            AccountId = value;
        }

        public CContact CommonObject
        {
            get { return Data; }
            set { Data = value;}
        }

        public void ImportExtendedFieldsFromLead(ILeadRefObject lead)
        {
            throw new NotSupportedException();
        }

        public void ImportNotesFromLead(ILeadRefObject lead)
        {
            throw new NotSupportedException();
        }

        public void ImportTasksFromLead(ILeadRefObject lead)
        {
            throw new NotSupportedException();
        }

        public IExtendedField[] GetFields()
        {
            // Returns null, not an empty array, when the contact has no custom fields.
            if (c.Custom == null)
                return null;
            return c.Custom.Cast<IExtendedField>().ToArray();
        }


        public void UpdateFields(IExtendedField[] fields)
        {
            if (fields != null)
            {
                foreach (var field in fields)
                {
                    // Incoming fields are matched by descriptor (id, then name). Fields with no
                    // match on the contact are dropped rather than added.
                    var oField = FindExtendedField(field.FieldInfo);
                    if (oField != null)
                        oField.Value = field.Value;
                }
            }
        }

        public bool ImportNote(string note, bool checkUniqueness)
        {
            return false;
        }

        public ITypeList GetTypeList(int ordinal)
        {
            throw new NotSupportedException();
        }
    }
}
