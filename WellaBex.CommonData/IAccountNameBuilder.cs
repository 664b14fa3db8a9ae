using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Assembles an account's full name from its core name and branch name.
    /// </summary>
    public interface IAccountNameBuilder
    {
        /// <summary>
        /// Gets or sets the name of the core.
        /// </summary>
        /// <value>The name of the core.</value>
        string CoreName { get; set; }

        /// <summary>
        /// Gets or sets the name of the branch.
        /// </summary>
        /// <value>The name of the branch.</value>
        string BranchName { get; set; }

        /// <summary>
        /// Builds the full name.
        /// </summary>
        string BuildFullName();
    }
}
