using System;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Plain data of a lead: the person and company it names, how to reach them, and its state
    /// (status, assigned employee, the contact it was converted to, when it was closed).
    /// </summary>
    [Serializable]
    public class CLead : IHasId, ILeadRefObject, ILeadableObject
    {
        private CContactName commonName;
        private CAddressInfo address = new CAddressInfo();

        public Guid LeadId { get; set; }

        Guid IHasId.Id
        {
            get { return LeadId; }
        }

        /// <summary>
        /// A lead refers to itself; a lead with an empty id reads as having none.
        /// </summary>
        Guid? ILeadableObject.LeadId
        {
            get { return LeadId == Guid.Empty ? (Guid?)null : LeadId; }
            set { LeadId = value.GetValueOrDefault(); }
        }

        public Guid? LeadSourceId { get; set; }

        public Guid? LeadStatusId { get; set; }

        public Guid? EmployeeId { get; set; }

        /// <summary>
        /// The contact this lead was converted to, if any.
        /// </summary>
        public Guid? ContactId { get; set; }

        public DateTime? ClosedUtc { get; set; }

        public string CompanyName { get; set; }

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

        public string Title { get; set; }

        public string Salutation { get; set; }

        public string Email { get; set; }

        public string Phone { get; set; }

        public string PhoneExt { get; set; }

        public string Fax { get; set; }

        public string Mobile { get; set; }

        public string Website { get; set; }

        public DateTime? Birthday { get; set; }

        public DateTime? Anniversary { get; set; }

        public CAddressInfo Address
        {
            get { return address; }
            set { address = value; }
        }

        /// <summary>
        /// A copy that shares nothing changeable with this lead (the address is copied too).
        /// </summary>
        public CLead Clone()
        {
            CLead result = (CLead)MemberwiseClone();
            result.address = address == null ? null : address.Clone();
            return result;
        }
    }
}
