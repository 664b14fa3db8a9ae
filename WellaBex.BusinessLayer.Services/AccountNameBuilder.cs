using WellaBex.CommonData;

namespace WellaBex.BusinessLayer.Services
{
    /// <summary>
    /// Builds an account's full name from its core name and branch name by the account's
    /// unique-name rule (core, separator, branch, each cut to fit), normalizing both parts.
    /// </summary>
    [DefaultService(typeof(IAccountNameBuilder))]
    public class AccountNameBuilder : IAccountNameBuilder
    {
        private readonly IMetaDataProvider metaDataProvider;
        private string coreName;
        private string branchName;

        public AccountNameBuilder(IMetaDataProvider metaDataProvider)
        {
            this.metaDataProvider = metaDataProvider;
        }

        public string CoreName
        {
            get { return coreName; }
            set { coreName = value; FullName = null; }
        }

        public string BranchName
        {
            get { return branchName; }
            set { branchName = value; FullName = null; }
        }

        /// <summary>
        /// The name made by the last BuildFullName; null after either part changes.
        /// </summary>
        public string FullName { get; private set; }

        /// <summary>
        /// Makes the full name and writes the trimmed, fitted core and branch names back.
        /// </summary>
        public string BuildFullName()
        {
            NameTransformer transformer = new NameTransformer
            {
                MetaData = metaDataProvider.GetMetaDataInfo(ObjectTypeID.TypeInfoAccount).UniqueFields[0],
                CoreName = coreName,
                Suffix = branchName
            };
            string fullName = transformer.CreateFullName();
            coreName = transformer.CoreName;
            branchName = transformer.Suffix;
            FullName = fullName;
            return fullName;
        }
    }
}
