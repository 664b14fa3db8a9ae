/*
 * Contact extensions that combine the four provider interfaces and add imports of extended fields,
 * notes and tasks from a lead.
 */
using WellaBex.CommonData;

namespace WellaBex.BusinessLayer
{
    public interface IContactExtendedFieldProvider : ICustomFieldProvider, IExtraCoordsProvider, INoteProvider, ITypeListProvider
    {
        void ImportExtendedFieldsFromLead(ILeadRefObject lead);
        void ImportNotesFromLead(ILeadRefObject lead);
        void ImportTasksFromLead(ILeadRefObject lead);
    }
}
