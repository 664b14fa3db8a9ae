/*
 * Bridges business-layer leads to the common-data factory interface. LeadWrapper pairs a business
 * lead with its common copy, so audit info comes from the business object while callers edit the
 * common one. Pick copies the common data back into the business lead before returning it.
 */
using System;
using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;
using BO = WellaBex.BusinessLayer;

namespace WellaBex.Windows.Desktop.ObjectFactories
{
    class LeadWrapper : IObjectWrapper<CLead>
    {
        public BO.Lead biz;
        public CLead common;

        public CLead CommonObject
        {
            get { return this.common; }
        }

        public IHasAuditInfo AuditInfo
        {
            get { return this.biz; }
        }
    }

    [DefaultService(typeof(ILeadFactory), true)]
    public class LeadFactory : ILeadFactory
    {
        private IObjectWrapper<CLead> GetContact(BO.Lead acc)
        {
            // A null lead, or one whose LeadID is Guid.Empty, is treated as not found and yields
            // null.
            if (acc != null && acc.LeadID != Guid.Empty)
                return new LeadWrapper { biz = acc, common = (CLead)acc.ToCommonObject() };
            return null;
        }

        private BO.Lead Pick(IObjectWrapper<CLead> account)
        {
            LeadWrapper work = account as LeadWrapper;
            if (work != null)
            {
                work.biz.RefreshFromCommon(work.common);
                return work.biz;
            }
            return null;
        }

        public IObjectWrapper<CLead> Load(Guid id)
        {
            return this.GetContact(BO.Lead.GetLead(id));
        }

        public void Delete(Guid id)
        {
            BO.Lead contact = BO.Lead.GetLead(id);
            // Deletes only when the fetched lead's Id equals the requested one.
            if (contact != null && contact.Id == id)
                contact.Delete();
        }
    }
}
