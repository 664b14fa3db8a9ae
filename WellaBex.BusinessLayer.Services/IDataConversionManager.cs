/*
 * Declares conversions between leads and contacts: building a contact from a lead with a given
 * owner, copying lead data onto a wrapped object, and setting a contact's account.
 */
using WellaBex.CommonData;
using System;

using BL = WellaBex.BusinessLayer;

namespace WellaBex.BusinessLayer.Services
{
    public interface IDataConversionManager
    {
        CContact LeadToContact(CLead lead, Guid setOwnerId);
        bool SetLead<T>(IObjectWrapper<T> target, ILeadableObject source) where T : class, ILeadableObject, WellaBex.IHasId;
        BL.ContactUpdatedFlags? SetContactAccount(IObjectWrapper<CContact> contact, Guid accountId, BL.ContactUpdatedFlags forceUpdate, Converter<BL.ContactUpdatedFlags, BL.ContactUpdatedFlags> verifyOverwrite);
    }
}
