using System;

namespace WellaBex.CommonData
{
    /// <summary>
    /// The parts of a contact's name. Equal parts make equal names, so it serves as a lookup key.
    /// </summary>
    [Serializable]
    public struct CContactName
    {
        public string PrefixName { get; set; }

        public string FirstName { get; set; }

        public string MiddleName { get; set; }

        public string LastName { get; set; }

        public string SuffixName { get; set; }

        /// <summary>
        /// True when first, middle and last name are all blank.
        /// </summary>
        public bool IsEmpty
        {
            get
            {
                return string.IsNullOrWhiteSpace(FirstName) && string.IsNullOrWhiteSpace(MiddleName)
                    && string.IsNullOrWhiteSpace(LastName);
            }
        }

        /// <summary>
        /// The non-blank parts in the order prefix, first, middle, last, suffix, one space apart.
        /// </summary>
        public override string ToString()
        {
            return string.Join(" ", Array.FindAll(new[] { PrefixName, FirstName, MiddleName, LastName, SuffixName },
                s => !string.IsNullOrWhiteSpace(s))).Trim();
        }
    }
}
