/*
 * Holds one document line's prices, quantity, discount and total, together with its currency and
 * unit; every value is settable.
 */
namespace WellaBex.CommonData
{
    public interface IDocumentLineInfo
    {
        ICurrencyInfo Currency { get; set; }

        IUofMInfo Unit { get; set; }

        decimal Discount { get; set; }

        decimal ListPrice { get; set; }

        decimal Quantity { get; set; }

        decimal DiscountedPrice { get; set; }

        decimal Total { get; set; }
    }
}
