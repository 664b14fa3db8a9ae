using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    /// <summary>
    /// A unit of measure. Coeff is its conversion factor.
    /// </summary>
    public interface IUofMInfo
    {
        /// <summary>
        /// Gets or sets the description.
        /// </summary>
        /// <value>The description.</value>
        string Description { get; set; }

        /// <summary>
        /// Gets the coeff.
        /// </summary>
        /// <value>The coeff.</value>
        decimal Coeff { get; }
    }
}
