using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Country lookup for addresses. It is defined by the default country code it exposes.
    /// </summary>
    public interface IAddressInfoServices
    {
        string DefaultCountryCode { get; }

        /// <summary>
        /// Gets the name of the country.
        /// </summary>
        /// <param name="info">The info.</param>
        string ResolveCountryName(CCountryInfo info);

        /// <summary>
        /// Determines the country.
        /// </summary>
        /// <param name="source">The source.</param>
        CCountryInfo ResolveCountry(CCountryInfo source);

        /// <summary>
        /// Determines the country.
        /// </summary>
        /// <param name="nameOrCode">The name or code.</param>
        CCountryInfo? ResolveCountry(string nameOrCode);
    }
}
