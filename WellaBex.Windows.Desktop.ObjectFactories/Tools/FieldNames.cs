namespace WellaBex.Tools
{
    /// <summary>
    /// Field and column names the validators match on: the validated field names (as the data
    /// forms and MetaDataProvider name them) and the id columns of the document tables.
    /// </summary>
    public static class FieldNames
    {
        public static class AccountKey
        {
            public const string Name = "Name";
        }

        public static class ContactKey
        {
            public const string UniqueFullName = "UniqueFullName";
        }

        public static class DocumentKey
        {
            public const string DocumentNumber = "DocumentNumber";
        }

        public static class Quotations
        {
            public const string QuotationId = "QuotationId";
        }

        public static class Orders
        {
            public const string OrderId = "OrderId";
        }
    }
}
