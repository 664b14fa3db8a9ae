using System;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Plain data of a quotation or a sale.
    /// </summary>
    [Serializable]
    public class CDocument : IHasId
    {
        public Guid Id { get; set; }

        public string DocumentNumber { get; set; }

        public CDocument Clone()
        {
            return (CDocument)MemberwiseClone();
        }
    }
}
