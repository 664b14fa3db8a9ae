/*
 * Converts a lead into a contact, reusing the contact the lead already points to or creating one,
 * and when a new contact is needed finds or creates an account named after the lead's company.
 * LeadToContact drives the flow: it checks create or ownership rights, links a new contact to the
 * account through SetContactAccount, and copies non-empty lead fields onto the contact. It then
 * stamps the lead reference through SetLead, saves the contact, and imports extended fields, notes
 * and tasks. Finally it marks the lead converted and owned by the chosen employee. SetLead and
 * SetContactAccount only change objects in memory and leave saving to their caller.
 */
using System;
using System.Globalization;
using WellaBex.CommonData;
using WellaBex.CommonData.CacheControl;
using WellaBex.CommonData.DataFactory;
using WellaBex.CommonData.DataManagement;

namespace WellaBex.BusinessLayer.Services
{
    /// <summary>
    /// Default lead conversion manager
    /// </summary>
    [DefaultService(typeof (IDataConversionManager))]
    public class DefaultConversionManager : IDataConversionManager
    {
        private readonly IAccountFactory accountFactory;
        private readonly IContactFactory contactFactory;
        private readonly ILeadFactory leadFactory;

        private readonly ISessionSecurityManager sessionSecManager;
        private readonly IGlobalCache cache;
        private readonly IExtendedFieldProviderFactory extendedFieldsFactory;
        private readonly ISessionOwnershipManager ownershipManager;

        public DefaultConversionManager(IAccountFactory accountFactory, IContactFactory contactFactory, ILeadFactory leadFactory,
            ISessionSecurityManager sessionSecManager, IGlobalCache globalCache, IExtendedFieldProviderFactory extendedFieldsFactory,
            ISessionOwnershipManager ownershipManager)
        {
            this.accountFactory = accountFactory;
            this.contactFactory = contactFactory;
            this.leadFactory = leadFactory;
            this.sessionSecManager = sessionSecManager;
            cache = globalCache;
            this.extendedFieldsFactory = extendedFieldsFactory;
            this.ownershipManager = ownershipManager;
        }

        /// <summary>
        /// Converting existing lead to contact and optionally creating new account
        /// </summary>
        /// <param name="lead">Lead to convert to contact</param>
        /// <param name="setOwnerId">New owner Employee [User.UserId]</param>
        /// <exception cref="InvalidOperationException">When session employee not set or lead is invalid</exception>
        public CContact LeadToContact(CLead lead, Guid setOwnerId)
        {
            if (lead == null)
                throw new ArgumentNullException("lead");
            // An empty owner id falls back to the cached current user, so the new account, the new
            // contact and the lead all get that user as owner.
            if (setOwnerId == Guid.Empty)
                setOwnerId = cache.CurrentUserId; 

            // The whole conversion, including the final changes to the lead, runs inside the
            // disposable scope returned by InvalidateCacheLock, which is released on return and on
            // any exception.
            using (cache.InvalidateCacheLock())
            {
                // A null ContactId gives Guid.Empty from GetValueOrDefault, so no load is
                // attempted and the contact stays null.
                IObjectWrapper<CContact> contactStub = lead.ContactId.GetValueOrDefault() != Guid.Empty ? contactFactory.Load(lead.ContactId.Value) : null;
                CContact contact = contactStub == null ? null : contactStub.CommonObject;

                CAccount account = null;
                // An account is only looked up when no existing contact was found, so an existing
                // contact keeps whatever account it already has.
                if (contact == null && !string.IsNullOrEmpty(lead.CompanyName))
                {
                    IObjectWrapper<CAccount> accountStub = accountFactory.LoadByName(lead.CompanyName);
                    account = accountStub == null ? null : accountStub.CommonObject;
                    if (account == null)
                    {
                        // The create permission is checked only when no account with the company
                        // name exists; a lead without a company name never creates an account.
                        if (
                            !sessionSecManager.HasAccessToModule(ObjectTypeID.AccountID,
                                                                 AccessPermissionLevels.Create))
                            throw new InvalidOperationException("No access to create a new Account");

                        accountStub = accountFactory.CreateStub(Guid.NewGuid());
                        account = accountStub.CommonObject;
                        account.SetName(lead.CompanyName);
                        account.Website = lead.Website;
                        account.OwnerId = setOwnerId;
                        account.CompanyPhone = lead.Phone;
                        SetLead(accountStub, lead);
                        accountFactory.Insert(accountStub);

                        IAccountExtendedFieldProvider accountX = extendedFieldsFactory.ExtendAccount(account);
                        if (accountX != null)
                            accountX.BillingAddress = lead.Address;
                    }
                    else
                    {
                        // Reusing an existing account requires Modify ownership of it, because the
                        // new contact will be attached to it as a child.
                        CheckCanPerformAttemptResult result = ownershipManager.IsOwnerOfAccount(account,
                                                                                                OwnershipMode.Modify);
                        if (result != CheckCanPerformAttemptResult.Success)
                            throw new InvalidOperationException(string.Format(CultureInfo.CurrentCulture,
                                                                              "Cannot create child objects for account {0}/{1}. Reason {2}",
                                                                              account.Name, account.AccountId, result));
                    }
                }

                bool newContact = false;
                if (contact == null)
                {
                    contactStub = contactFactory.CreateStub(Guid.NewGuid());
                    contact = contactStub.CommonObject;
                    contact.CommonName = lead.CommonName;
                    contact.OwnerId = setOwnerId;
                    newContact = true;
                }
                else 
                {
                    // An existing contact is checked with OwnershipMode.None before its fields are
                    // overwritten below.
                    CheckCanPerformAttemptResult result = ownershipManager.IsOwnerOfContact(contact,
                                                                                            OwnershipMode.None);
                    if (result != CheckCanPerformAttemptResult.Success)
                        throw new InvalidOperationException(string.Format(CultureInfo.CurrentCulture,
                                                                          "Cannot edit contact {0}/{1}. Reason {2}",
                                                                          contact.FullName, contact.ContactId, result));
                }

                // A non-null account implies the contact was newly created, since accounts are
                // only resolved when no contact existed.
                if (account != null)
                {
                    if (newContact)
                        SetContactAccount(contactStub, account.AccountId,
                                            ContactUpdatedFlags.Lead |
                                            ContactUpdatedFlags.Phone | ContactUpdatedFlags.Address, null);
                }

                //NOTE: overwriting existing contact, account, etc. values with lead's values!
                if (!contact.Address.HasValue)
                    contact.Address = lead.Address;
                else contact.Address.Merge(lead.Address);

                if (!string.IsNullOrEmpty(lead.Title))
                    contact.Title = lead.Title;
                if (!string.IsNullOrEmpty(lead.Salutation))
                    contact.Salutation = lead.Salutation;
                if (!string.IsNullOrEmpty(lead.Email))
                    contact.Email = lead.Email;
                if (!string.IsNullOrEmpty(lead.Phone))
                    contact.Phone = lead.Phone;
                if (!string.IsNullOrEmpty(lead.PhoneExt))
                    contact.PhoneExt = lead.PhoneExt;
                if (!string.IsNullOrEmpty(lead.Mobile))
                    contact.Mobile = lead.Mobile;
                if (!string.IsNullOrEmpty(lead.Fax))
                    contact.Fax = lead.Fax;
                if (lead.Birthday.HasValue)
                    contact.Birthday = lead.Birthday;
                if (lead.Anniversary.HasValue)
                    contact.Anniversary = lead.Anniversary;

                // Runs after SetContactAccount, which may have copied the account's LeadId onto
                // the contact, so the lead's own LeadId is the one that remains.
                SetLead(contactStub, lead);
                contactFactory.Save(contactStub);

                // The extended imports run after the save and use the saved contact's provider.
                IContactExtendedFieldProvider contactX = extendedFieldsFactory.ExtendContact(contact);
                contactX.ImportExtendedFieldsFromLead(lead);
                contactX.ImportNotesFromLead(lead);
                contactX.ImportTasksFromLead(lead);

                // These changes are made to the lead object only; this method makes no save call
                // for the lead.
                lead.EmployeeId = setOwnerId;
                lead.ContactId = contact.ContactId;
                lead.LeadStatusId = ObjectTypeID.LeadStatusID_Converted;
                // A lead that already has a close time keeps it; only an open lead gets the
                // current UTC time.
                if (!lead.ClosedUtc.HasValue)
                    lead.ClosedUtc = DateTime.UtcNow;
                return contact;
            }
        }
        /// <summary>
        /// Returns true if one is null or Value arent equal
        /// </summary>
        private static bool IsDifferent(Guid? source, Guid? newValue)
        {
            // Examples: (null, null) gives false, (null, X) gives true, (X, null) gives true, and
            // (X, Y) gives true only when X and Y differ.
            if (!source.HasValue) //empty, not equal
                return newValue.HasValue;
            return !newValue.HasValue || newValue.Value != source.Value; //else Value not equal
        }
        /// <summary>
        /// Setting Lead on an IObjectWrapper 
        /// </summary>
        /// <returns>Boolean indicating if Lead was changed</returns>
        public bool SetLead<T>(IObjectWrapper<T> target, ILeadableObject source) where T : class, ILeadableObject, IHasId
        {
            if (target == null) 
                throw new ArgumentNullException("target");
            bool changed = false;
            if (source == null)
            {
                // A null source clears LeadId but leaves LeadSourceId untouched; changed is true
                // only if a LeadId was set before.
                changed = IsDifferent(target.CommonObject.LeadId, null);
                target.CommonObject.LeadId = null;
            }
            else
            {
                changed = IsDifferent(target.CommonObject.LeadId, source.LeadId);
                target.CommonObject.LeadId = source.LeadId;
                // LeadSourceId is copied only when the source has one and either the target has no
                // source yet or the source carries no LeadId. For example, with target source S1
                // and a source with LeadId L and source S2, S1 is kept.
                if (source.LeadSourceId.HasValue) //default existing source only if not specialized to new lead object
                    if ((target.CommonObject.LeadSourceId == null || target.CommonObject.LeadSourceId == Guid.Empty) ||
                        (source.LeadId == null || source.LeadId == Guid.Empty))
                    {
                        // changed is only ever raised here, never cleared, so a LeadId change
                        // stays reported even when the source id is equal.
                        if (IsDifferent(target.CommonObject.LeadSourceId, source.LeadSourceId))
                            changed = true;
                        target.CommonObject.LeadSourceId = source.LeadSourceId;
                    }
            }
            return changed;
        }
        /// <summary>
        /// Update account info without saving
        /// </summary>
        /// <param name="contact">Contact</param>
        /// <param name="accountId">Account to assign</param>
        /// <param name="forceUpdate">Not null contact properties will be overwritten if true</param>
        /// <param name="verifyOverwrite">Pass null to not verify any user overrides.</param>
        /// <returns>Flags for what has changed</returns>
        /// <exception cref="ArgumentNullException">Contact is null</exception>
        public ContactUpdatedFlags? SetContactAccount(IObjectWrapper<CContact> contact, Guid accountId,
            ContactUpdatedFlags forceUpdate, Converter<ContactUpdatedFlags,ContactUpdatedFlags> verifyOverwrite)
        {
            if (contact == null)
                throw new ArgumentNullException("contact");
            
            ContactUpdatedFlags changed = ContactUpdatedFlags.None;
            bool saveAccount = false;

            CContact c = contact.CommonObject;
            // Assigning the same account or Guid.Empty does nothing and returns null, as does an
            // account that fails to load.
            if (c.AccountId != accountId && accountId != Guid.Empty)
            {
                CAccount account = accountFactory.Load(accountId).Unwrap();
                if (account != null)
                {
                    saveAccount = true;
                    c.AccountId = account.AccountId;
                    ContactUpdatedFlags overwriteFlags = ContactUpdatedFlags.None;

                    // The else binds to the inner if: a contact that already has a phone, with
                    // Phone not forced, records a pending overwrite instead of a change.
                    if (!string.IsNullOrEmpty(account.CompanyPhone))
                        if (string.IsNullOrEmpty(c.Phone) || (forceUpdate & ContactUpdatedFlags.Phone) == ContactUpdatedFlags.Phone)
                            changed |= ContactUpdatedFlags.Phone;
                        else
                            overwriteFlags |= ContactUpdatedFlags.Phone;

                    IAccountExtendedFieldProvider accountX = extendedFieldsFactory.ExtendAccount(account);
                    CAddressInfo accountHq = accountX == null ? null : accountX.BillingAddress;
                    if (accountHq != null && accountHq.HasValue)
                    {
                        // A forced Address always wins; otherwise the contact's address decides
                        // through IsReplaceableWith whether the account billing address may
                        // replace it.
                        if ((forceUpdate & ContactUpdatedFlags.Address) == ContactUpdatedFlags.Address ||
                            c.Address.IsReplaceableWith(accountHq))
                            changed |= ContactUpdatedFlags.Address;
                        else
                            overwriteFlags |= ContactUpdatedFlags.Address;
                    }
                    // The callback receives only the conflicting flags, and its answer is masked
                    // with them so it cannot add other flags. For example, pending Phone|Address
                    // with an answer of Phone|Lead adds just Phone.
                    if (overwriteFlags != ContactUpdatedFlags.None && verifyOverwrite != null)
                    {
                        changed |= overwriteFlags & verifyOverwrite(overwriteFlags);
                    }

                    // The values are copied only after the flags are settled, so a rejected
                    // overwrite leaves the contact's phone and address as they were.
                    if ((changed & ContactUpdatedFlags.Phone) == ContactUpdatedFlags.Phone)
                        c.Phone = account.CompanyPhone;
                    if (accountHq != null && (changed & ContactUpdatedFlags.Address) == ContactUpdatedFlags.Address)
                        c.Address = accountHq;
                    // The lead is inherited from the account only when Lead is forced, or
                    // when the contact has no lead yet. Passing Lead together with other flags
                    // also counts as forced.
                    if ((forceUpdate & ContactUpdatedFlags.Lead) == ContactUpdatedFlags.Lead || !c.LeadId.HasValue)
                        if (SetLead(contact, account))
                            changed |= ContactUpdatedFlags.Lead;
                }
            }

            // A non-null result, possibly None, means the contact's AccountId was changed; nothing
            // is saved here.
            if (saveAccount)
                return changed;
            return null;
        }

    }



}
