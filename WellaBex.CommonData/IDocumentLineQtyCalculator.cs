/*
 * Computes a line's total quantity from its document line data.
 */
namespace WellaBex.CommonData
{
    public interface IDocumentLineQtyCalculator
    {
        decimal CalculateTotalQuantity(IDocumentLineInfo line);
    }
}
