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
        /// <summary>
        /// The name of the account types (the first account type field).
        /// </summary>
        AccountTypes = AccountType1,
        /// <summary>
        /// The name of the account products (the second account type field).
        /// </summary>
        AccountProducts = AccountType2,
        
        // Contact
        /// <summary>
        /// First contact type field.
        /// </summary>
        ContactType1 = 41,
        /// <summary>
        /// Second contact type field.
        /// </summary>
        ContactType2 = 42,
        /// <summary>
        /// The caption of the contacts' multi-value types field (the first contact type field).
        /// </summary>
        ContactsMultiType = ContactType1,
        /// <summary>
        /// The caption of the contacts' multi-value products field (the second contact type field).
        /// </summary>
        ContactsMultiProduct = ContactType2,
        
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
        /// <summary>
        /// The default number of a new quotation (the quotation prefix field).
        /// </summary>
        Quotes_Number = QuotationPrefix,
        
        // Sale.
        /// <summary>
        /// The prefix to sale refs.
        /// </summary>
        SalePrefix = 28,
        /// <summary>
        /// The default number of a new sale (the sale prefix field).
        /// </summary>
        Sale = SalePrefix,
        
        // Opportunity.
        /// <summary>
        /// The prefix to opp refs.
        /// </summary>
        OppPrefix = 27,
        /// <summary>
        /// The default title of a new opportunity (the opportunity prefix field).
        /// </summary>
        OpportunityTitle = OppPrefix,
        
        // Contact combo.
        /// <summary>
        /// Contact combo sorting.
        /// </summary>
        ContactComboSorting = 48,
        /// <summary>
        /// The contact combo sorting field.
        /// </summary>
        ContactSort = ContactComboSorting,

        /// <summary>
        /// Shared Permission mode
        /// </summary>
        RequireExplicitSharedPermissions = 101,
        RequireExplicitSharedPermissionMode = RequireExplicitSharedPermissions
    }
}
