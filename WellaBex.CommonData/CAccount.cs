using System;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Plain data of an account. Its full Name is made of CoreName and BranchName.
    /// </summary>
    [Serializable]
    public class CAccount : IHasId, IHasName, IAccountRefObject, ILeadableObject, IHasOwner
    {
        public Guid AccountId { get; set; }

        Guid IHasId.Id
        {
            get { return AccountId; }
        }

        public string Name { get; set; }

        public string CoreName { get; set; }

        public string BranchName { get; set; }

        public string CompanyPhone { get; set; }

        public string Website { get; set; }

        public string Description { get; set; }

        public bool IsShared { get; set; }

        public Guid OwnerId { get; set; }

        public Guid? LeadId { get; set; }

        public Guid? LeadSourceId { get; set; }

        public Guid? PriceLevelId { get; set; }

        /// <summary>
        /// Names a new account from one text: the trimmed text becomes both the full name and the
        /// core name, and the account has no branch.
        /// </summary>
        public void SetName(string name)
        {
            string value = (name ?? "").Trim();
            Name = value;
            CoreName = value;
            BranchName = null;
        }
    }
}
