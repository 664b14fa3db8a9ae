using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml.Serialization;
using Newtonsoft.Json;
using WellaBex.CommonData;

namespace WellaBex.Integration.ApiSyncClient.ApiObjects
{
    /// <summary>
    /// A contact as the API sends it; ContactId is its key. Account is filled only when the
    /// server expands it.
    /// </summary>
    public class ApiContact : IHasIdSettable, IHasSyncIds, IHasAuditInfo
    {
        public Guid ContactId { get; set; }
        public Guid? AccountId { get; set; }
        public ApiAccount Account { get; set; }
        public Guid? OwnerID { get; set; }
        public string PrefixName { get; set; }
        public string FirstName { get; set; }
        public string MiddleName { get; set; }
        public string LastName { get; set; }
        public string SuffixName { get; set; }
        public string Title { get; set; }
        public string Email { get; set; }
        public string Phone { get; set; }
        public string Fax { get; set; }
        public string Mobile { get; set; }
        public string Address1 { get; set; }
        public string Address2 { get; set; }
        public string City { get; set; }
        public string State { get; set; }
        public string ZipCode { get; set; }
        public string Country { get; set; }
        public string CountryName { get; set; }
        public List<ApiCoord> Coords { get; set; }
        public List<ApiContactDetailData> Custom { get; set; }
        public List<ApiNote> ContactNotes { get; set; }
        public DateTime? LastEditDate { get; set; }
        public DateTime? CreationDate { get; set; }
        public ApiContactAnchorInfo AnchorInfo { get; set; }
        public ApiSyncId[] SyncIds { get; set; }

        /// <summary>
        /// Set while the sync writes outside data into the contact: the Set methods then keep a
        /// stored text that differs from the new one only in case or surrounding blanks, so such
        /// a write does not count as a change.
        /// </summary>
        [JsonIgnore, XmlIgnore]
        public bool ApiWriteMode { get; set; }

        [JsonIgnore, XmlIgnore]
        public Guid Id
        {
            get { return ContactId; }
        }

        public void SetId(Guid id)
        {
            ContactId = id;
        }

        [JsonIgnore, XmlIgnore]
        public CContactName CommonName
        {
            get
            {
                return new CContactName
                {
                    PrefixName = PrefixName,
                    FirstName = FirstName,
                    MiddleName = MiddleName,
                    LastName = LastName,
                    SuffixName = SuffixName
                };
            }
            set
            {
                PrefixName = value.PrefixName;
                FirstName = value.FirstName;
                MiddleName = value.MiddleName;
                LastName = value.LastName;
                SuffixName = value.SuffixName;
            }
        }

        DateTime IHasAuditInfo.LastEditDate
        {
            get { return LastEditDate.GetValueOrDefault(); }
        }

        DateTime IHasAuditInfo.CreationDate
        {
            get { return CreationDate.GetValueOrDefault(); }
        }

        public CAddressInfo GetAddress()
        {
            return new CAddressInfo
            {
                Address1 = Address1,
                Address2 = Address2,
                City = City,
                State = State,
                ZipCode = ZipCode,
                Country = new CCountryInfo { Code = Country, Name = CountryName }
            };
        }

        /// <summary>
        /// A null address clears the address fields.
        /// </summary>
        public void SetAddress(CAddressInfo address)
        {
            Address1 = Pick(Address1, address == null ? null : address.Address1);
            Address2 = Pick(Address2, address == null ? null : address.Address2);
            City = Pick(City, address == null ? null : address.City);
            State = Pick(State, address == null ? null : address.State);
            ZipCode = Pick(ZipCode, address == null ? null : address.ZipCode);
            Country = Pick(Country, address == null ? null : address.CountryCode);
            CountryName = Pick(CountryName, address == null ? null : address.CountryName);
        }

        public void SetEmail(string value)
        {
            Email = Pick(Email, value);
        }

        public void SetPhone(string value)
        {
            Phone = Pick(Phone, value);
        }

        public void SetMobile(string value)
        {
            Mobile = Pick(Mobile, value);
        }

        public void SetFax(string value)
        {
            Fax = Pick(Fax, value);
        }

        public void SetTitle(string value)
        {
            Title = Pick(Title, value);
        }

        /// <summary>
        /// True when the main e-mail or any coordinate holds the address (case ignored).
        /// </summary>
        public bool HasEmail(string email)
        {
            if (string.IsNullOrEmpty(email))
                return false;
            if (string.Equals(Email, email, StringComparison.OrdinalIgnoreCase))
                return true;
            return Coords != null && Coords.Any(c => string.Equals(c.Coord, email, StringComparison.OrdinalIgnoreCase));
        }

        private string Pick(string current, string value)
        {
            if (ApiWriteMode && string.Equals((current ?? "").Trim(), (value ?? "").Trim(), StringComparison.OrdinalIgnoreCase))
                return current;
            return value;
        }
    }
}
