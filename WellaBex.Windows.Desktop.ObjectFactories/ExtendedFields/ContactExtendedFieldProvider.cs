/*
 * Lets callers work with one business-layer contact through several provider interfaces. These
 * cover the contact's extra coordinates and addresses, its extended detail fields, notes and type
 * lists, and pulling fields, notes, tasks and activities over from a lead. Every member works on
 * the contact given to the constructor. Coordinate writes save only the coordinate that changed,
 * while field imports and updates save the whole contact. Each lead import fetches the active lead
 * from the global cache by its id.
 */
using System;
using System.Linq;
using CD = WellaBex.CommonData;
using BO = WellaBex.BusinessLayer;

namespace WellaBex.Windows.Desktop.ObjectFactories.ExtendedFields
{
    class ContactExtendedFieldProvider : BO.IContactExtendedFieldProvider, BO.ICustomFieldProvider, BO.IExtraCoordsProvider, BO.INoteProvider, BO.ITypeListProvider
    {
        /// <summary>
        /// Set once by the constructor, which rejects null.
        /// </summary>
        private readonly BO.Contact cx; // WellaBex.BusinessLayer.Contact

        public ContactExtendedFieldProvider(BO.Contact contact)
        {
            if (contact == null) throw new ArgumentNullException("contact");
            this.cx = contact;
        }

        /// <summary>
        /// Whether value has non-whitespace text is passed to GetCoord, and a null coordinate gives
        /// NotSet. With onlyIfEmpty true a stored value is kept: a stored "a" with a new "b"
        /// returns NotSet. The coordinate is saved only if the assignment made it dirty, and a
        /// coordinate at Idx 1 counts as primary.
        /// </summary>
        public BO.SetCoordResult SetExtraCoord(Guid coordId, string value, bool onlyIfEmpty)
        {
            BO.Coords cs = cx.Coords;
            if (cs != null)
            {
                BO.Coord c = cs.GetCoord(coordId, !string.IsNullOrWhiteSpace(value));
                if (c != null)
                {
                    if (onlyIfEmpty == false || string.IsNullOrEmpty(c.Coord))
                    {
                        c.Coord = value;
                        if (c.IsDirty)
                           c.SaveObject();

                        return (c.Idx == 1) ? BO.SetCoordResult.SetAsPrimary : BO.SetCoordResult.SetAsNonPrimary;
                    }
                }
            }
            return BO.SetCoordResult.NotSet;
        }
       
        /// <summary>
        /// Read from the global cache, so it is the same for every contact.
        /// </summary>
        public bool HasExtraCooords
        {
            get { return WellaBex.BusinessLayer.GlobalCache.Instance.CoordsSupported; }
        }


        /// <summary>
        /// There is no only-if-empty check here, so any coordinate returned gets its default
        /// address replaced. address must not be null, since HasValue is read first.
        /// </summary>
        public BO.SetCoordResult SetExtraAddress(Guid coordId, WellaBex.CommonData.CAddressInfo address)
        {
            BO.Coords cs = cx.Coords;
            if (cs != null)
            {
                BO.Coord c = cs.GetCoord(coordId, address.HasValue);
                if (c != null)
                {
                    c.DefaultAddress = new BO.ContactAddress(address);
                    if (c.IsDirty)
                      c.SaveObject();

                    return (c.Idx == 1) ? BO.SetCoordResult.SetAsPrimary : BO.SetCoordResult.SetAsNonPrimary;
                }
            }
            return BO.SetCoordResult.NotSet;
        }

        /// <summary>
        /// Returns the first detail whose name matches ignoring case, so "phone" finds "Phone";
        /// returns null when none does.
        /// </summary>
        public CD.IExtendedField FindExtendedField(string name)
        {
            foreach (BO.ContactDetailData detail in cx.GetDetailDatas())
            {
                if (string.Equals(detail.FieldName, name, StringComparison.OrdinalIgnoreCase))
                {
                    return detail;
                }
            }
            return null;
        }

        /// <summary>
        /// Null when the contact has no coordinate collection.
        /// </summary>
        public CD.CAddressInfo GetExtraAddress(Guid coordId)
        {
            BO.Coords cs = cx.Coords;
            if (cs != null)
            {
                return cs.GetCoordAddress(coordId).CommonData;
            }
            return null;
        }

        public CD.CAddressInfo GetExtraAddress(Guid coordId, bool autoCreate)
        {
            return GetExtraAddress(coordId);
        }

        public string GetExtraCoord(Guid coordId)
        {
            BO.Coords cs = cx.Coords;
            if (cs != null)
            {
                return cs.GetCoordValue(coordId);
            }
            return null;
        }

        /// <summary>
        /// The note is stamped with the current UTC time and saved at once; an exception from the
        /// save is caught and discarded.
        /// </summary>
        public void AddNote(string note)
        {
            BO.ContactNote noteRow = cx.GetNotes().AddNew();
            noteRow.Note = note;
            noteRow.NoteDate = DateTime.UtcNow;
            noteRow.ContactId = cx.ContactId;
            try
            {
                noteRow.SaveObject();
            }
            catch { }
        }

        public void ImportExtendedFieldsFromLead(CD.ILeadRefObject lead)
        {
            BO.Lead leadObj = BusinessLayer.GlobalCache.Instance.FetchActiveLead(lead.LeadId, false);
            cx.DetailDatas.Import<BO.ObjectDetailData>(leadObj.DetailDatas);
            cx.SaveObject();
        }

        /// <summary>
        /// The lead's whole note text becomes one contact note. It is added only when it is not
        /// blank and no note has exactly that text, so a repeat import adds nothing.
        /// </summary>
        public void ImportNotesFromLead(CD.ILeadRefObject lead)
        {
            BO.Lead leadObj = BusinessLayer.GlobalCache.Instance.FetchActiveLead(lead.LeadId, false);
            if (!string.IsNullOrWhiteSpace(leadObj.Notes))
            {
                if (cx.Notes.Any(n => n.Note == leadObj.Notes) == false)
                {
                    AddNote(leadObj.Notes);
                }
            }
        }

        /// <summary>
        /// Items already pointing at this contact are neither changed nor saved, so a second call
        /// saves nothing.
        /// </summary>
        public void ImportTasksFromLead(CD.ILeadRefObject lead)
        {
            BO.Lead leadObj = BusinessLayer.GlobalCache.Instance.FetchActiveLead(lead.LeadId, false);
            foreach (BO.Task tk in leadObj.GetTasks())
            {
                if (tk.ContactId != cx.ContactId)
                {
                    tk.ContactId = cx.ContactId;
                    tk.SaveObject();
                }
            }
            foreach (BO.Activity act in leadObj.GetActivities())
            {
                if (act.ContactId != cx.ContactId)
                {
                    act.ContactId = cx.ContactId;
                    act.SaveObject();
                }
            }
        }

        // ICustomFieldProvider

        public CD.IExtendedField[] GetFields()
        {
            cx.EnsureLoadInSync();
            return cx.DetailDatas.Cast<CD.IExtendedField>().ToArray();
        }

        /// <summary>
        /// Fields are matched to details by FieldId, and unmatched ones are ignored. A null array
        /// does nothing; otherwise the contact is saved once, even if nothing matched.
        /// </summary>
        public void UpdateFields(CD.IExtendedField[] fields)
        {
            if (fields != null)
            {
                cx.EnsureLoadInSync();
                foreach (CD.IExtendedField field in fields)
                {
                    BO.ContactDetailData detail = cx.DetailDatas.FirstOrDefault(f => f.FieldId == field.FieldInfo.FieldId);
                    if(detail != null)
                      detail.ImportValue(field.Value);
                }
                cx.SaveObject();
            }
        }

        /// <summary>
        /// The uniqueness check compares note text exactly and case-sensitively; a duplicate
        /// returns false and adds nothing.
        /// </summary>
        public bool ImportNote(string note, bool checkUniqueness)
        {
            if (checkUniqueness)
            {
                if (cx.Notes.Any(n => n.Note == note))
                {
                    return false;
                }
            }

            this.AddNote(note);

            return true;
        }

        /// <summary>
        /// Only ordinals 1 and 2 exist, and each list is loaded before it is returned; any other
        /// ordinal gives null.
        /// </summary>
        public BO.ITypeList GetTypeList(int ordinal)
        {
            switch (ordinal)
            {
                case 1:
                    cx.ContactTypes1Loader.EnsureLoadInSync();
                    return cx.ContactTypes1;
                case 2:
                    cx.ContactTypes2Loader.EnsureLoadInSync();
                    return cx.ContactTypes2;
            }
            return null;
        }
    }
}
