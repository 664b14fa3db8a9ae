using System;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Plain data of a contact. The name parts live in CommonName; the full and editable names are
    /// made from it by the registered IContactNameParser.
    /// </summary>
    [Serializable]
    public class CContact : IHasId, IContactRefObject, ILeadableObject
    {
        private CContactName commonName;
        private CAddressInfo address = new CAddressInfo();

        public Guid ContactId { get; set; }

        Guid IHasId.Id
        {
            get { return ContactId; }
        }

        public Guid? AccountId { get; set; }

        public Guid? OwnerId { get; set; }

        public Guid? LeadId { get; set; }

        public Guid? LeadSourceId { get; set; }

        public CContactName CommonName
        {
            get { return commonName; }
            set { commonName = value; }
        }

        public string PrefixName
        {
            get { return commonName.PrefixName; }
            set { commonName.PrefixName = value; }
        }

        public string FirstName
        {
            get { return commonName.FirstName; }
            set { commonName.FirstName = value; }
        }

        public string MiddleName
        {
            get { return commonName.MiddleName; }
            set { commonName.MiddleName = value; }
        }

        public string LastName
        {
            get { return commonName.LastName; }
            set { commonName.LastName = value; }
        }

        public string SuffixName
        {
            get { return commonName.SuffixName; }
            set { commonName.SuffixName = value; }
        }

        /// <summary>
        /// The name as written in full, e.g. with prefix and suffix.
        /// </summary>
        public string FullName
        {
            get { return GetParser().GetFullName(commonName); }
        }

        /// <summary>
        /// The name as the user edits it; setting it parses the text into the name parts.
        /// </summary>
        public string EditableFullName
        {
            get { return GetParser().GetShortEditableName(commonName); }
            set { commonName = GetParser().ParseShortEditableName(commonName, value); }
        }

        public string Title { get; set; }

        public string Salutation { get; set; }

        public string Email { get; set; }

        public string Phone { get; set; }

        public string PhoneExt { get; set; }

        public string Fax { get; set; }

        public string Mobile { get; set; }

        public DateTime? Birthday { get; set; }

        public DateTime? Anniversary { get; set; }

        public CAddressInfo Address
        {
            get { return address; }
            set { address = value; }
        }

        private static IContactNameParser GetParser()
        {
            IContactNameParser parser;
            GCF.GetService(out parser);
            return parser;
        }
    }
}
