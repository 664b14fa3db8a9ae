using System;
using System.Linq;
using System.Runtime.InteropServices;
using GarviZo.Clarity;

namespace GarviZo
{
    /// <summary>
    /// COM-visible wrapper over one account record, registered under a ProgId so scripts can create
    /// it by name. Empty identifiers come back as null, and null or empty strings go in as
    /// Guid.Empty.
    /// </summary>
    [ProgId("WellaBex.AccountInfo"), ComVisible(true)]
    public class AccountInfo
    {
        private UiApiAccount innerObject;
        internal AccountInfo(UiApiAccount value)
        {
            innerObject = value;
        }

        /// <summary>
        /// Guid.Empty maps to null so scripts can test for "no id". Any other id is written as 32
        /// hex digits without hyphens, the "n" format.
        /// </summary>
        static string ToString(Guid id)
        {
            if (id != Guid.Empty)
                return id.ToString("n");
            return null;
        }

        /// <summary>
        /// Null or empty text gives Guid.Empty, so null from the getter round-trips. Guid.Parse
        /// throws FormatException on other text that is not a valid GUID.
        /// </summary>
        static Guid ParseGuid(string value)
        {
            if (string.IsNullOrEmpty(value))
                return Guid.Empty;

            return Guid.Parse(value);
        }

        public string Id
        {
            get
            {
                return ToString(innerObject.Account.ObjectID);
            }
            set
            {
                // The Account value is read, changed and assigned back, so the change is kept even
                // when the getter hands out a copy.
                var a = innerObject.Account;
                a.ObjectID = ParseGuid(value);
                innerObject.Account = a;
            }
        }
        public string FullName
        {
            get
            {
                return innerObject.Account.ObjectName;
            }
            set
            {
                var a = innerObject.Account;
                a.ObjectName = value;
                innerObject.Account = a;
            }
        }

        public string BranchName
        {
            get
            {
                return innerObject.BranchName;
            }
            set
            {
                innerObject.BranchName = value;
            }
        }

        public string CoreName
        {
            get
            {
                return innerObject.CoreName;
            }
            set
            {
                innerObject.CoreName = value;
            }
        }

        public string Phone
        {
            get
            {
                return innerObject.Phone;
            }
            set
            {
                innerObject.Phone = value;
            }
        }

        public string Website
        {
            get
            {
                return innerObject.Website;
            }
            set
            {
                innerObject.Website = value;
            }
        }

    }

    /// <summary>
    /// Wraps one contact record for COM callers. Custom fields are looked up by name, and each
    /// field holds a date, a number or a string.
    /// </summary>
    [ComVisible(true)]
    public class ContactInfo
    {
        public string Id
        {
            get
            {
                return ToString(contact.Contact.ObjectID);
            }
            set
            {
                // The Contact value is read, changed and assigned back, so the new id is kept even
                // when the getter returns a copy.
                var a = contact.Contact;
                a.ObjectID = ParseGuid(value);
                contact.Contact = a;
            }
        }

        /// <summary>
        /// Same rules as the getter's counterpart: null or empty gives Guid.Empty, and malformed
        /// text throws FormatException.
        /// </summary>
        static Guid ParseGuid(string value)
        {
            if (string.IsNullOrEmpty(value))
                return Guid.Empty;

            return Guid.Parse(value);
        }
        public string Name
        {
            get
            {
                return contact.Contact.ObjectName;
            }
            set
            {
                var a = contact.Contact;
                a.ObjectName = value;
                contact.Contact = a;
            }
        }

        public string AccountName
        {
            get
            {
                return contact.Account.ObjectName;
            }
            set
            {
                // Writes back the whole Account value after changing only its name.
                var a = contact.Account;
                a.ObjectName = value;
                contact.Account = a;
            }
        }
        public string AccountId
        {
            get
            {
                return ToString(contact.Account.ObjectID);
            }
            set
            {
                // Writes back the whole Account value after changing only its id.
                var a = contact.Account;
                a.ObjectID = ParseGuid(value);
                contact.Account = a;
            }
        }

        public string Phone
        {
            get
            {
                return contact.Phone;
            }
            set
            {
                contact.Phone = value;
            }
        }
        public string Email
        {
            get
            {
                return contact.Email;
            }
            set
            {
                contact.Email = value;
            }
        }
        public string Mobile
        {
            get
            {
                return contact.Mobile;
            }
            set
            {
                contact.Mobile = value;
            }
        }
        public string PhoneExt
        {
            get
            {
                return contact.PhoneExt;
            }
            set
            {
                contact.PhoneExt = value;
            }
        }
        public string OwnerId
        {
            get
            {
                return ToString(contact.Owner.ObjectID);
            }
            set
            {
                // Writes back the whole Owner value after changing only its id.
                var a = contact.Owner;
                a.ObjectID = ParseGuid(value);
                contact.Owner = a;
            }
        }

        public string OwnerName
        {
            get
            {
                return contact.Owner.ObjectName;
            }
            set
            {
                var a = contact.Owner;
                a.ObjectName = value;
                contact.Owner = a;
            }
        }
        public string Salutation
        {
            get
            {
                return contact.Salutation;
            }
            set
            {
                contact.Salutation = value;
            }
        }

        public string Title
        {
            get
            {
                return contact.Title;
            }
            set
            {
                contact.Title = value;
            }
        }

        /// <summary>
        /// Guid.Empty is reported as null. Other ids come out as 32 hex digits with no hyphens.
        /// </summary>
        static string ToString(Guid id)
        {
            if (id != Guid.Empty)
                return id.ToString("n");
            return null;
        }
        UiApiContact contact;
        /// <summary>
        /// Returns the same record this wrapper holds, including any field changes made through the
        /// setters.
        /// </summary>
        public UiApiContact ToApi()
        {
            return contact;
        }

        public ContactInfo(UiApiContact contact)
        {
            this.contact = contact;
        }

        public int FieldCount
        {
            get
            {
                // A record with no Fields array counts as zero fields, so index checks against
                // FieldCount reject every index.
                if (contact.Fields != null)
                    return contact.Fields.Length;
                return 0;
            }
        }

        public string GetFieldName(int idx)
        {
            // Checked here so callers get ArgumentOutOfRangeException rather than an index or null
            // error from the array.
            if (idx < 0 || idx >= FieldCount)
                throw new ArgumentOutOfRangeException("idx", idx, "Must be non-negative and less than FieldCount");
            return contact.Fields[idx].FieldDef.ObjectName;
        }

        /// <summary>
        /// Finds the position of the given field by search, then populates its index value as an out variable.
        /// </summary>
        /// <param name="fieldName">The field name to search for, case-insensitive, must also be exact</param>
        /// <param name="found">Out variable that is filled in with the found structure, or the default structure if not found.</param>
        /// <returns>Position of the field in the Fields array, or -1 if not found</returns>
        int GetFieldPos(string fieldName, out UiApiField found)
        {
            if (contact.Fields != null)
            {
                // Linear scan that stops at the first match. If two fields share a name apart from
                // case, only the earlier one is ever read or written.
                for (int i = 0; i < contact.Fields.Length; i++)
                {
                    var f = contact.Fields[i];
                    if (string.Equals(f.FieldDef.ObjectName, fieldName, StringComparison.OrdinalIgnoreCase))
                    {
                        found = f;
                        return i;
                    }
                }
            }
            // found must be assigned on every path. Callers test the returned position, not this
            // default.
            found = default(UiApiField);
            return -1;
        }

        /// <summary>
        /// Find a field structure by field name, if it exists
        /// </summary>
        /// <param name="fieldName">Name of the field to search for, case-insensitive</param>
        /// <returns>The UiApiField structure if found, otherwise null</returns>
        UiApiField? GetField(string fieldName)
        {
            UiApiField fieldStruct;
            // UiApiField is a struct, so Nullable is used to signal "not found".
            if (GetFieldPos(fieldName, out fieldStruct) >= 0)
                return fieldStruct;
            return null;
        }

        /// <summary>
        /// Get the first non-empty field value from a Field structure, as a reference type: date, decimal number, or string.
        /// </summary>
        object GetFieldValue(UiApiField f)
        {
            // Precedence is date, then number, then string. A field holding both a date and a
            // string reports only the date.
            if (f.ValueDate != null)
                return f.ValueDate.Value;
            if (f.ValueNum != null)
                return f.ValueNum.Value;
            return f.ValueStr;
        }
        /// <summary>
        /// Gets the raw object value for a found field value specified by field name
        /// </summary>
        /// <param name="fieldName">Name of field to fetch, exact match case-insensitive</param>
        /// <returns>A reference to the underlying field value, either decimal number, date, or string</returns>
        public object GetFieldValue(string fieldName)
        {
            var field = GetField(fieldName);
            if (field != null)
                return GetFieldValue(field.Value);
            return null;
        }

        /// <summary>
        /// Get the date value of a field by name.  If the field is not found, returns 1/1/1900.
        /// </summary>
        /// <param name="fieldName">Name of field to fetch, exact match case-insensitive</param>
        /// <returns>Date value as stored, or 1/1/1900 if not found</returns>
        public DateTime GetFieldValueDate(string fieldName)
        {
            var field = GetField(fieldName);
            // A field that exists but holds no date gets the same 1900-01-01 result as a missing
            // field.
            if (field != null && field.Value.ValueDate != null)
                return field.Value.ValueDate.Value;
            return new DateTime(1900, 1, 1);
        }
        /// <summary>
        /// Get the decimal numeric value of a field by name.  If the field is not found, returns the Currency minimum value as a warning figure.
        /// </summary>
        /// <param name="fieldName">Name of field to fetch, exact match case-insensitive</param>
        /// <returns>Decimal numeric value as stored, or -922337203685477.5808M if not found</returns>
        public decimal GetFieldValueNum(string fieldName)
        {
            var field = GetField(fieldName);
            // Missing fields and fields without a number both return the sentinel
            // decimal.FromOACurrency(long.MinValue), which is -922337203685477.5808.
            if (field != null && field.Value.ValueNum != null)
                return field.Value.ValueNum.Value;
            return decimal.FromOACurrency(long.MinValue);
        }

        /// <summary>
        /// Set the numeric value of a named field, if it exists.  The value must be greater than the Currency minimum value.
        /// </summary>
        /// <param name="fieldName">The field name to set</param>
        /// <param name="value">New value to set, as a meaningful number (greater than the Currency minimum value)</param>
        /// <returns>True if the field was found and set</returns>
        public bool SetFieldValueNum(string fieldName, decimal value)
        {
            UiApiField fieldStruct;
            int pos = GetFieldPos(fieldName, out fieldStruct);
            if (pos >= 0)
            {
                // Clearing works on the local copy only. If the value is rejected below, nothing
                // is written back and the stored field keeps its old contents.
                Clear(ref fieldStruct);
                // The sentinel itself and anything below it are refused and return false. This
                // keeps a value that GetFieldValueNum returns for "missing" from being stored.
                if (value > decimal.FromOACurrency(long.MinValue))
                {
                    fieldStruct.ValueNum = value;
                    // The copy must be stored back into the array, because changing fieldStruct
                    // alone leaves the record unchanged.
                    SetField(fieldStruct, pos);
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Get the string value of a field by name.
        /// </summary>
        /// <param name="fieldName">Name of field to fetch, exact match case-insensitive</param>
        /// <returns>String value as stored, or null if not found</returns>
        public string GetFieldValueStr(string fieldName)
        {
            var field = GetField(fieldName);
            // Returns ValueStr even when the field holds a date or number instead. In that case
            // the result is null, just as for a missing field.
            if (field != null)
                return field.Value.ValueStr;
            return null;
        }

        /// <summary>
        /// Set the string value of a named field, if it exists.
        /// </summary>
        /// <param name="fieldName">The field name to set</param>
        /// <param name="value">New value to set, as a meaningful string</param>
        /// <returns>True if the field was found and set</returns>
        public bool SetFieldValueStr(string fieldName, string value)
        {
            UiApiField fieldStruct;
            int pos = GetFieldPos(fieldName, out fieldStruct);
            if (pos >= 0)
            {
                // All three slots are reset so the field holds only the string afterwards, and
                // GetFieldValue no longer prefers an older date or number.
                Clear(ref fieldStruct);
                // A null value is accepted. It leaves the field empty, yet the method still
                // returns true.
                fieldStruct.ValueStr = value;
                SetField(fieldStruct, pos);
                return true;
            }
            return false;
        }
        /// <summary>
        /// Returns true if a named field has any value at all (date / num / string)
        /// </summary>
        /// <param name="fieldName">Name of field to search, case-insensitive exact match</param>
        /// <returns>True if value exists of any kind</returns>
        public bool HasValue(string fieldName)
        {
            var field = GetField(fieldName);
            return field != null && HasValue(field.Value);
        }

        /// <summary>
        /// Returns true if the passed field has any value at all (date / num / string)
        /// </summary>
        /// <param name="f">A UiApiField value (struct)</param>
        /// <returns>True if value exists of any kind</returns>
        static bool HasValue(UiApiField f)
        {
            // An empty string counts as a value, because only null is tested.
            if (f.ValueDate != null || f.ValueNum != null || f.ValueStr != null)
                return true;
            return false;
        }

        /// <summary>
        /// Clear the contents of a field: str, num, and date.
        /// </summary>
        /// <param name="f">A reference to a field to modify</param>
        static void Clear(ref UiApiField f)
        {
            // Resets every slot so the field carries a single kind of value after a setter runs.
            f.ValueStr = null;
            f.ValueNum = null;
            f.ValueDate = null;
        }

        /// <summary>
        /// Stores a field structure back into the Fields array at the given position.
        /// </summary>
        /// <param name="field">The field to set</param>
        /// <param name="idx">The position in the Fields array</param>
        void SetField(UiApiField field, int idx)
        {
            // Assumes idx came from GetFieldPos on the current array, so Fields is not null and
            // idx is in range.
            contact.Fields[idx] = field;
        }


        /// <summary>
        /// Set the date value of a named field, if it exists.
        /// </summary>
        /// <param name="fieldName">The field name to set</param>
        /// <param name="value">New value to set, as a meaningful date (year after 1900)</param>
        /// <returns>True if the field was found and set</returns>
        public bool SetFieldValueDate(string fieldName, DateTime value)
        {
            UiApiField fieldStruct;
            int pos = GetFieldPos(fieldName, out fieldStruct);
            if (pos >= 0)
            {
                // This clear is local too. A rejected date leaves the stored field untouched.
                Clear(ref fieldStruct);
                // Only years after 1900 are stored. For example, 1900-06-01 returns false, which
                // keeps the 1900-01-01 "not found" value from GetFieldValueDate out of storage.
                if(value.Year > 1900)
                {
                    fieldStruct.ValueDate = value;
                    SetField(fieldStruct, pos);
                    return true;
                }
            }

            return false;
        }
    }
}
