/*
 * Classifies an import table.
 */
namespace WellaBex.BusinessLayer.Services.Importing
{
    public enum TableKind
    {
        Account,
        Contact,
        /// <summary>
        /// Other shares the value 0 with Account, so the two cannot be told apart at run time.
        /// </summary>
        Other = Account,
        Opportunity = 2
    }
}
