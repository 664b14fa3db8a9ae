/*
 * A disposable unit of delete operations and lead-to-contact conversion. ExplanationForDeletion
 * and CascadeDeleteActivities are settable options on the unit, and Commit is a separate call.
 * Account deletion takes a flag for also deleting its contacts.
 */
using System;

namespace WellaBex.BusinessLayer
{
    public interface IDataFacadeOperations : IDisposable
    {
        string ExplanationForDeletion { get; set; }
        bool CascadeDeleteActivities { get; set; }

        void DeleteAccount(Guid accountId, bool withContacts);
        void DeleteContact(Guid contactId);
        void DeleteOpportunity(Guid opportunityId);
        void DeleteQuotation(Guid quotationId);
        void DeleteSale(Guid saleId);
        void DeleteTask(Guid taskId);
        void DeleteLead(Guid leadId);
        void Commit();

        Guid ConvertLeadToContact(Guid leadId);
    }
}
