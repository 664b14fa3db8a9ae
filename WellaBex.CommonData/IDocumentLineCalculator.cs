using System.Collections.Generic;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Keeps a line's list price, discount, discounted price and total consistent. The two Update
    /// methods run in opposite directions, so call only the one that matches the field the user
    /// changed.
    /// </summary>
    public interface IDocumentLineCalculator
    {
        /// <summary>
        /// Validates the specified line.
        /// </summary>
        /// <param name="line">The line.</param>
        IEnumerable<ValidationResult> Validate(IDocumentLineInfo line);

        /// <summary>
        /// Updates the discounted price.
        /// </summary>
        /// <param name="line">The line.</param>
        void UpdateDiscountedPrice(IDocumentLineInfo line);

        /// <summary>
        /// Updates from discounted price.
        /// </summary>
        /// <param name="line">The line.</param>
        void UpdateFromDiscountedPrice(IDocumentLineInfo line);

        /// <summary>
        /// Updates the totals.
        /// </summary>
        /// <param name="line">The line.</param>
        bool UpdateTotals(IDocumentLineInfo line);
    }
}
