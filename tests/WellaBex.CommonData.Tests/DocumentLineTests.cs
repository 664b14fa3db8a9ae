using System;
using Xunit;

namespace WellaBex.CommonData.Tests
{
    /// <summary>
    /// Document lines: the total quantity in base units and the currency rounding.
    /// </summary>
    public class DocumentLineTests
    {
        private sealed class Unit : IUofMInfo
        {
            public string Description { get; set; }
            public decimal Coeff { get; set; }
        }

        private sealed class Line : IDocumentLineInfo
        {
            public ICurrencyInfo Currency { get; set; }
            public IUofMInfo Unit { get; set; }
            public decimal Discount { get; set; }
            public decimal ListPrice { get; set; }
            public decimal Quantity { get; set; }
            public decimal DiscountedPrice { get; set; }
            public decimal Total { get; set; }
        }

        [Theory]
        [InlineData(3, 12, 36)]
        [InlineData(2.5, 0.5, 1.25)]
        [InlineData(0, 12, 0)]
        public void TotalQuantity_IsQuantityTimesUnitCoefficient(decimal quantity, decimal coeff, decimal expected)
        {
            var line = new Line { Quantity = quantity, Unit = new Unit { Description = "Box", Coeff = coeff } };

            Assert.Equal(expected, new DefaultDocumentLineQtyCalculator().CalculateTotalQuantity(line));
        }

        [Fact]
        public void TotalQuantity_WithoutUnitIsTheQuantity()
        {
            Assert.Equal(7m, new DefaultDocumentLineQtyCalculator().CalculateTotalQuantity(new Line { Quantity = 7m }));
        }

        [Theory]
        [InlineData(null, 2.345, 2.34)]
        [InlineData(null, 2.355, 2.36)]
        [InlineData(null, 2.3449, 2.34)]
        [InlineData(0, 2.5, 2)]
        [InlineData(0, 3.5, 4)]
        [InlineData(3, 1.23456, 1.235)]
        public void Currency_RoundsToEvenAtItsDecimalPlaces(int? places, decimal value, decimal expected)
        {
            var currency = new DefaultCurrencyInfo { DecimalPlaces = places };

            Assert.Equal(places ?? 2, currency.ResolveDecimalPlaces());
            Assert.Equal(expected, currency.RoundToDecimal(value));
        }
    }
}
