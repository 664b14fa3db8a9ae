namespace WellaBex.CommonData
{
    /// <summary>
    /// Hard-coded info about user defined fields.
    /// </summary>
    public enum UserDefinedFieldId
    {
        /// <summary>
        /// Not a defined field.
        /// </summary>
        None = 0,
        
        // Account.
        /// <summary>
        /// First account type field.
        /// </summary>
        AccountType1 = 21,
        /// <summary>
        /// Second account type field.
        /// </summary>
        AccountType2 = 22,
        
        // Contact
        /// <summary>
        /// First contact type field.
        /// </summary>
        ContactType1 = 41,
        /// <summary>
        /// Second contact type field.
        /// </summary>
        ContactType2 = 42,
        
        // Task.
        /// <summary>
        /// First task category type field.
        /// </summary>
        TaskCategory1 = 31,
        /// <summary>
        /// Second task category type field.
        /// </summary>
        TaskCategory2 = 32,
        
        // Quotation.
        /// <summary>
        /// The prefix to quotation refs.
        /// </summary>
        QuotationPrefix = 29,
        
        // Sale.
        /// <summary>
        /// The prefix to sale refs.
        /// </summary>
        SalePrefix = 28,
        
        // Opportunity.
        /// <summary>
        /// The prefix to opp refs.
        /// </summary>
        OppPrefix = 27,
        
        // Contact combo.
        /// <summary>
        /// Contact combo sorting.
        /// </summary>
        ContactComboSorting = 48,

        /// <summary>
        /// Shared Permission mode
        /// </summary>
        RequireExplicitSharedPermissions = 101
    }
}
