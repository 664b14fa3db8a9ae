using EntLib = WellaBex;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Currency precision. DecimalPlaces may be null, whereas ResolveDecimalPlaces always returns a
    /// count.
    /// </summary>
    public interface ICurrencyInfo
    {
        /// <summary>
        /// Gets the decimal places.
        /// </summary>
        /// <value>The decimal places.</value>
        int? DecimalPlaces { get; }


        /// <summary>
        /// Resolves the decimal places.
        /// </summary>
        int ResolveDecimalPlaces();

        /// <summary>
        /// Rounds to decimal.
        /// </summary>
        decimal RoundToDecimal(decimal value);
    }
}
