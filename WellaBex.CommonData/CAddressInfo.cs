using System;

namespace WellaBex.CommonData
{
    /// <summary>
    /// A postal address. Two addresses are equal when all their parts are equal.
    /// </summary>
    [Serializable]
    public class CAddressInfo
    {
        public string Address1 { get; set; }

        public string Address2 { get; set; }

        public string City { get; set; }

        public string State { get; set; }

        public string ZipCode { get; set; }

        public CCountryInfo Country { get; set; }

        public string CountryCode
        {
            get { return Country.Code; }
            set { Country = new CCountryInfo { Code = value, Name = Country.Name }; }
        }

        public string CountryName
        {
            get { return Country.Name; }
            set { Country = new CCountryInfo { Code = Country.Code, Name = value }; }
        }

        /// <summary>
        /// True when any part is not blank.
        /// </summary>
        public bool HasValue
        {
            get
            {
                foreach (string part in GetParts())
                    if (!string.IsNullOrWhiteSpace(part))
                        return true;
                return false;
            }
        }

        private string[] GetParts()
        {
            return new[] { Address1, Address2, City, State, ZipCode, CountryCode, CountryName };
        }

        public CAddressInfo Clone()
        {
            return (CAddressInfo)MemberwiseClone();
        }

        /// <summary>
        /// Fills the blank parts from source; parts that hold a value are kept. The country is
        /// taken as a whole, only when both its code and name are blank.
        /// </summary>
        public void Merge(CAddressInfo source)
        {
            if (source == null)
                return;
            if (string.IsNullOrWhiteSpace(Address1)) Address1 = source.Address1;
            if (string.IsNullOrWhiteSpace(Address2)) Address2 = source.Address2;
            if (string.IsNullOrWhiteSpace(City)) City = source.City;
            if (string.IsNullOrWhiteSpace(State)) State = source.State;
            if (string.IsNullOrWhiteSpace(ZipCode)) ZipCode = source.ZipCode;
            if (string.IsNullOrWhiteSpace(CountryCode) && string.IsNullOrWhiteSpace(CountryName))
                Country = source.Country;
        }

        /// <summary>
        /// True when replacing this address with other loses nothing: every part that holds a
        /// value here holds the same value (ignoring case and outer blanks) in other. An empty
        /// address can always be replaced.
        /// </summary>
        public bool IsReplaceableWith(CAddressInfo other)
        {
            string[] mine = GetParts();
            string[] theirs = other == null ? new string[mine.Length] : other.GetParts();
            for (int i = 0; i < mine.Length; i++)
            {
                if (string.IsNullOrWhiteSpace(mine[i]))
                    continue;
                if (!string.Equals(mine[i].Trim(), (theirs[i] ?? "").Trim(), StringComparison.CurrentCultureIgnoreCase))
                    return false;
            }
            return true;
        }

        /// <summary>
        /// Sets one part from imported text. FullAddress is not a single part and is refused.
        /// </summary>
        public void SetValue(AddressFieldComponent component, string value)
        {
            switch (component)
            {
                case AddressFieldComponent.Address1: Address1 = value; break;
                case AddressFieldComponent.Address2: Address2 = value; break;
                case AddressFieldComponent.City: City = value; break;
                case AddressFieldComponent.State: State = value; break;
                case AddressFieldComponent.PostalCode: ZipCode = value; break;
                case AddressFieldComponent.Country: CountryName = value; break;
                default: throw new ArgumentOutOfRangeException("component");
            }
        }

        public override bool Equals(object obj)
        {
            CAddressInfo other = obj as CAddressInfo;
            if (other == null)
                return false;
            string[] mine = GetParts();
            string[] theirs = other.GetParts();
            for (int i = 0; i < mine.Length; i++)
                if (!string.Equals(mine[i], theirs[i], StringComparison.Ordinal))
                    return false;
            return true;
        }

        public override int GetHashCode()
        {
            int hash = 17;
            foreach (string part in GetParts())
                hash = hash * 31 + (part == null ? 0 : part.GetHashCode());
            return hash;
        }
    }
}
