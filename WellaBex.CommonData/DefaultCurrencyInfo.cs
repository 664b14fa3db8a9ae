using System;

namespace WellaBex.CommonData
{
    [Serializable]
    [DefaultService(typeof(ICurrencyInfo))]
    public class DefaultCurrencyInfo : ICurrencyInfo
    {
        public int? DecimalPlaces { get; set; }


        /// <summary>
        /// Two decimal places when none are configured.
        /// </summary>
        public int ResolveDecimalPlaces()
        {
            return (DecimalPlaces ?? 2);
        }


        /// <summary>
        /// Rounds the specified decimal to the precision according to the resolution currency.
        /// </summary>
        /// <param name="value">The number to round</param>
        /// <returns>Rounded value of the specified number</returns>
        public decimal RoundToDecimal(decimal value)
        {
            // Banker's rounding at two places: 2.345 gives 2.34 and 2.355 gives 2.36.
            return Math.Round(value, this.ResolveDecimalPlaces(), MidpointRounding.ToEven);
        }
    }
}
