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
        /// <summary>
        /// The task category fields under the names the Application's task form and views read.
        /// </summary>
        ActivityCategory1 = TaskCategory1,
        ActivityCategory2 = TaskCategory2,
        ActivityCat1 = TaskCategory1,
        ActivityCat2 = TaskCategory2,
        Activity_Category1 = TaskCategory1,
        Activity_Category2 = TaskCategory2,

        // Type fields under the names the Application's column lists and lookup read.
        /// <summary>
        /// The account type fields as the account column list names them.
        /// </summary>
        AccountCustom1 = AccountType1,
        AccountCustom2 = AccountType2,
        /// <summary>
        /// The contact type fields as the contact column list names them.
        /// </summary>
        ContactCustom1 = ContactType1,
        ContactCustom2 = ContactType2,
        /// <summary>
        /// The contact types and products captions of the contact lookup.
        /// </summary>
        ContactType = ContactType1,
        Product = ContactType2,
        /// <summary>
        /// No defined field (an editor without a user-defined caption).
        /// </summary>
        NA = None,
        /// <summary>
        /// The account type fields as the account forms, lookup, detail list and reports name them.
        /// </summary>
        UserFieldAccount1 = AccountType1,
        UserFieldAccount2 = AccountType2,
        Account1 = AccountType1,
        Account2 = AccountType2,
        AccountTypes1 = AccountType1,
        AccountTypes2 = AccountType2,
        Custom1 = AccountType1,
        Custom2 = AccountType2,
        /// <summary>
        /// The contact type fields as the contact grids and reports name them.
        /// </summary>
        ContactTypes1 = ContactType1,
        ContactTypes2 = ContactType2,
        ContactType1FieldId = ContactType1,
        ContactType2FieldId = ContactType2,
        Type1 = ContactType1,
        Type2 = ContactType2,
        /// <summary>
        /// The task category captions of the activity reports.
        /// </summary>
        ActivityItem1Caption = TaskCategory1,
        ActivityItem2Caption = TaskCategory2,
        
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
        /// The contact combo sorting field as the account settings editor names it.
        /// </summary>
        ContactSorting = ContactComboSorting,

        /// <summary>
        /// Shared Permission mode
        /// </summary>
        RequireExplicitSharedPermissions = 101,
        RequireExplicitSharedPermissionMode = RequireExplicitSharedPermissions
    }
}
