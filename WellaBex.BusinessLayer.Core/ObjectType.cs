namespace WellaBex.BusinessLayer
{
    /// <summary>
    /// Kind of business object a list, view or characteristic belongs to.
    /// </summary>
    public enum ObjectType
    {
        Unknown,
        None,
        Account,
        Contact,
        Opportunity,
        Task,
        Activity,
        Report,
        // The contacts view names its kind so.
        Contacts = Contact
    }
}
