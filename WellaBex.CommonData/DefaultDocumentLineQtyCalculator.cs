/*
 * Multiplies a line's quantity by its unit's coefficient, e.g. 3 with Coeff 12 gives 36; a line
 * with no unit returns its quantity unchanged.
 */
using System;

namespace WellaBex.CommonData
{
    [Serializable]
    [DefaultService(typeof(IDocumentLineQtyCalculator))]
    public class DefaultDocumentLineQtyCalculator : IDocumentLineQtyCalculator
    {
        public decimal CalculateTotalQuantity(IDocumentLineInfo line)
        {
            if (line.Unit != null)
            {
                return (line.Quantity * line.Unit.Coeff);
            }
            return line.Quantity;
        }
    }
}
