namespace WellaBex.CommonData
{
    /// <summary>
    /// Known record names.
    /// </summary>
    public enum KnownObjectType
    {
        /// <summary>
        /// Account.
        /// </summary>
        Account,
        /// <summary>
        /// Contact.
        /// </summary>
        Contact,
        /// <summary>
        /// Task.
        /// </summary>
        Task,
        /// <summary>
        /// Opportunity.
        /// </summary>
        Opportunity,
        /// <summary>
        /// Quotation.
        /// </summary>
        Quotation,
        /// <summary>
        /// Sales.
        /// </summary>
        Sale,
        /// <summary>
        /// Activity.
        /// </summary>
        Activity,
        /// <summary>
        /// Dashboard filter.
        /// </summary>
        Dashboard,
    }
}
