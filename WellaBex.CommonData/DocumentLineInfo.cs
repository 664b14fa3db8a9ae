/*
 * Plain data holder for one document line's prices, quantity, currency and unit; it computes
 * nothing itself.
 */
using System;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Contains info about common parts used in all documents - Facts, Orders, Installations...
    /// </summary>
    [Serializable]
    public class DocumentLineInfo : IDocumentLineInfo
    {
        public decimal Discount { get; set; }
        public decimal DiscountedPrice { get; set; }
        public decimal Quantity { get; set; }
        public decimal ListPrice { get; set; }
        public decimal Total { get; set; }
        private ICurrencyInfo currencyInfo;
        public ICurrencyInfo Currency
        {
            get { return currencyInfo; }
            set { currencyInfo = value; }
        }
        public IUofMInfo Unit { get; set; }

        public DocumentLineInfo()
        {
            // Fills Currency at construction with whatever ICurrencyInfo the service lookup
            // supplies, DefaultCurrencyInfo being marked as that interface's default; the setter
            // can still replace it.
            GCF.GetService<ICurrencyInfo>(out currencyInfo);
        }
    }
}
