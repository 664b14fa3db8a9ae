/*
 * Resolves each imported DataRow to an account ID and a contact ID, loading or creating accounts
 * and contacts through the factories as needed. ParseContact handles one row at a time. It reads
 * the account and name columns named by the ImportFieldInfo properties, calls EnsureAccount for
 * account names not yet known, then matches the contact by explicit ID, by the in-memory name
 * cache or by a name lookup in the store. accountList, contactIDs and cachedAccounts last as long
 * as the manager, so later rows reuse earlier results. The field properties must be set before
 * ParseContact runs, and AccountId and LastContactAttempt describe the row parsed last.
 */
#region

using System;
using System.Collections.Generic;
using System.Data;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using WellaBex.CommonData;
using WellaBex.CommonData.DataFactory;
using WellaBex.CommonData.DataManagement;
using static WellaBex.GCF;

#endregion

namespace WellaBex.BusinessLayer.Services.Importing
{
    public class ContactImportManager
    {
        /// <summary>
        /// Maps an account full name to its ID, compared case-insensitively under the current
        /// culture, so "Acme" and "ACME" share one entry; EnsureAccount fills it.
        /// </summary>
        internal readonly Dictionary<string, Guid> accountList =
            new Dictionary<string, Guid>(StringComparer.CurrentCultureIgnoreCase);

        /// <summary>
        /// Contacts already resolved in this import, keyed first by account ID (Guid.Empty when the
        /// row has no account) and then by the whitespace-free upper-case name from ToSearch. A
        /// stored Guid.Empty records that no contact was found or created for that name.
        /// </summary>
        internal readonly Dictionary<Guid, Dictionary<CContactName, Guid>> contactIDs =
            new Dictionary<Guid, Dictionary<CContactName, Guid>>();

        private readonly IAccountFactory accountFactory;
        /// <summary>
        /// Account wrappers by ID, shared by GetAccountWrapper and EnsureAccount so that repeated
        /// requests for the same ID reuse the loaded wrapper.
        /// </summary>
        private readonly Dictionary<Guid, IObjectWrapper<CAccount>> cachedAccounts =
            new Dictionary<Guid, IObjectWrapper<CAccount>>();

        private readonly IContactFactory contactFactory;
        private readonly ISessionSecurityManager sessionSecurityManager;
        private readonly ISessionOwnershipManager sessionOwnershipManager;
        private readonly IContactNameParser contactNameParser;
        private readonly IDataConversionManager dataConversionManager;

        /// <summary>
        /// Account of the row last passed to ParseContact; reset to Guid.Empty at the start of each
        /// call and exposed through AccountId.
        /// </summary>
        private Guid _accountId = Guid.Empty;
        /// <summary>
        /// Account name and contact name of the current row, kept only so LastContactAttempt can
        /// describe it.
        /// </summary>
        private string currentAccountName;
        private CContactName currentPartnerName;

        /// <summary>
        /// Column holding an explicit contact ID, read with a maximum length of 64 characters.
        /// </summary>
        internal ImportFieldInfo Field_ContactId = new ImportFieldInfo("Contact ID", 64);

        public ContactImportManager(IAccountFactory accountFactory, IContactFactory contactFactory,
                                    ISessionSecurityManager secManager, ISessionOwnershipManager ownershipManager,
                                    IContactNameParser contactNameParser, IDataConversionManager dataConversionManager)
        {
            this.accountFactory = accountFactory;
            this.contactFactory = contactFactory;
            sessionSecurityManager = secManager;
            sessionOwnershipManager = ownershipManager;
            this.contactNameParser = contactNameParser;
            this.dataConversionManager = dataConversionManager;
        }

        public bool HasAdminPermissions()
        {
            return sessionSecurityManager.IsAdmin();
        }

        /// <summary>
        /// Returns a GUID only for text longer than 30 characters that Guid.TryParse accepts: 32
        /// hex digits or the 36-character hyphenated form pass, while blank or shorter text yields
        /// null.
        /// </summary>
        private static Guid? ParseGuid(string value)
        {
            Guid r;
// ReSharper disable once InvertIf
           
            if (!string.IsNullOrWhiteSpace(value) && value.Length > 30 && Guid.TryParse(value, out r))
            {
                return r;
            }
       
            return null;
        }

        internal ImportFieldInfo AccountFieldName { get; set; }
        
        internal ImportFieldInfo BranchFieldName { get; set; }
        
        public ImportFieldInfo FirstNameFieldName { get; set; }
        
        public ImportFieldInfo LastNameFieldName { get; set; }

        public Guid AccountId
        {
            get { return _accountId; }
        }



        /// <summary>
        /// Returns null for Guid.Empty without calling the factory; otherwise returns the cached
        /// wrapper, or loads one and caches whatever Load returned.
        /// </summary>
        public IObjectWrapper<CAccount> GetAccountWrapper(Guid id)
        {
            if (id == Guid.Empty)
            {
                return null;
            }

            if (cachedAccounts.ContainsKey(id))
            {
                return cachedAccounts[id];
            }

            IObjectWrapper<CAccount> result = accountFactory.Load(id);

            cachedAccounts.Add(id, result);
            return result;
        }

        public IObjectWrapper<CContact> GetContactWrapper(Guid id)
        {
            return contactFactory.Load(id);
        }

        /// <summary>
        /// Goes through GetAccountWrapper, so it shares that method's cache.
        /// </summary>
        public CAccount GetAccount(Guid id)
        {
            return GetAccountWrapper(id).Unwrap();
        }

        /// <summary>
        /// Describes the last parsed row as the contact name text, followed by the account name in
        /// parentheses when the row had one.
        /// </summary>
        public string LastContactAttempt
        {
            get
            {
                string output = currentPartnerName.ToString();
                if (!string.IsNullOrEmpty(currentAccountName))
                {
                    output += string.Format(CultureInfo.InvariantCulture, " ({0})", currentAccountName);
                }

                return output;
            }
        }


        /// <summary>
        /// Normalizes a name part for cache keys by upper-casing it invariantly and removing all
        /// whitespace, so " van  Dijk " becomes "VANDIJK"; null or blank input gives null.
        /// </summary>
        private static string GetSearchKey(string name)
        {
            if (string.IsNullOrWhiteSpace(name))
            {
                return null;
            }

            return Regex.Replace(name.ToUpperInvariant(), @"\s+", "");
        }

        /// <summary>
        /// Builds the contactIDs key from the first, last and middle name parts only, each
        /// normalized by GetSearchKey, so names that differ only in case or spacing map to the same
        /// key.
        /// </summary>
        internal static CContactName ToSearch(CContactName name)
        {
            return new CContactName
                {
                    FirstName = GetSearchKey(name.FirstName),
                    LastName = GetSearchKey(name.LastName),
                    MiddleName = GetSearchKey(name.MiddleName)
                };
        }

        /// <summary>
        /// Inserts a newly created account at once.
        /// </summary>
        public IObjectWrapper<CAccount> EnsureAccount(AccountNameBuilder accountName)
        {
            return EnsureAccount(accountName, true);
        }

        /// <summary>
        /// Saves through the factory and reports only whether the save succeeded.
        /// </summary>
        public bool Update(IObjectWrapper<CAccount> account)
        {
            return accountFactory.Save(account).Success;
        }

        public bool Update(IObjectWrapper<CContact> contact)
        {
            return contactFactory.Save(contact).Success;
        }

        /// <summary>
        /// Finds or creates the account for a built account name, requiring Append permission on
        /// accounts even when the account already exists. A name already in accountList with a
        /// cached wrapper returns without a factory call. Otherwise the account is loaded by full
        /// name, and if none exists a stub with a new ID gets the core and branch names and is
        /// inserted when autoSave is true.
        /// </summary>
        public IObjectWrapper<CAccount> EnsureAccount(AccountNameBuilder accountName, bool autoSave)
        {
            if (!sessionSecurityManager.HasAccessToModule(ObjectTypeID.AccountID, AccessPermissionLevels.Append))
            {
                throw new UnauthorizedAccessException("No access to create new objects of type Account");
            }
            
            if (accountName == null)
            {
                throw new ArgumentNullException("accountName");
            }

            string name = accountName.FullName;

            // The shortcut applies only when the cached ID also has a non-null wrapper; otherwise
            // it falls through and reloads by name.
            if (!string.IsNullOrWhiteSpace(name) && accountList.ContainsKey(name))
            {
                Guid resultId = accountList[name];

                if (resultId != Guid.Empty && cachedAccounts.ContainsKey(resultId))
                {
                    IObjectWrapper<CAccount> wrapper = cachedAccounts[resultId];

                    if (wrapper != null)
                    {
                        return wrapper;
                    }
                }
            }

            IObjectWrapper<CAccount> result = (string.IsNullOrWhiteSpace(name)) ? null : accountFactory.LoadByName(name);



            // No stored account has this name, so one is created with a fresh ID.
            if (result.Unwrap() == null)
            {
                result = accountFactory.CreateStub(Guid.NewGuid());
                CAccount item = result.CommonObject;

                item.CoreName = accountName.CoreName;
                item.BranchName = accountName.BranchName;

                // With autoSave false the stub is cached but not inserted; Update can save it
                // later.
                if (autoSave)
                {
                    accountFactory.Insert(result);
                }
            }

            CAccount account = result.CommonObject;
            Guid id = account.AccountId;
            // Caches under the account's own ID and under the requested name, so later rows with
            // the same name reuse this wrapper.
            cachedAccounts[id] = result;
            accountList[name] = id;
            return result;
        }



        /// <summary>
        /// When set, rows without an account may match contacts cached under any account, and the
        /// store is searched by name across all accounts.
        /// </summary>
        public bool MatchContactsOnNames { get; set; }

        /// <summary>
        /// When set, a row whose contact cannot be found gets Guid.Empty instead of a newly created
        /// contact.
        /// </summary>
        public bool ImportSkipRowsOnNoContact { get; set; }

        /// <summary>
        /// Returns the row's contact ID. It returns Guid.Empty when the row has neither a contact
        /// ID nor a name, or when no contact matched and skipping is on. The account is resolved
        /// first and kept in AccountId, and missing permissions or ownership throw
        /// UnauthorizedAccessException.
        /// </summary>
        public Guid ParseContact(DataRow dataRow)
        {
            if (dataRow == null)
            {
                throw new ArgumentNullException("dataRow");
            }

            // Clears the previous row's state so AccountId and LastContactAttempt describe only
            // this row.
            currentAccountName = "";
            currentPartnerName = default(CContactName);

            _accountId = Guid.Empty;

            AccountNameBuilder accountName;
            // A fresh AccountNameBuilder comes from the service locator for each row.
            GCF.GetService(out accountName);

            // A null account cell leaves both name parts null and skips BuildFullName; otherwise
            // the core and branch columns are combined into the full name.
            if (dataRow.IsNull(AccountFieldName.FieldName))
            {
                accountName.CoreName = null;
                accountName.BranchName = null;
            }
            else
            {
                accountName.CoreName = dataRow.GetString(AccountFieldName);
                accountName.BranchName = dataRow.GetString(BranchFieldName);
                accountName.BuildFullName();
            }
            currentAccountName = accountName.FullName;

            // A row with an account requires Assignment ownership of it, whether the account was
            // cached, loaded or just created.
            if (!string.IsNullOrEmpty(currentAccountName))
            {
                if (accountList.ContainsKey(currentAccountName))
                {
                    _accountId = accountList[currentAccountName];
                }
                else
                {
                    // EnsureAccount auto-saves, so a new account name inserts an account here.
                    IObjectWrapper<CAccount> result = EnsureAccount(accountName);
                    _accountId = result.CommonObject.AccountId;
                }

                if (sessionOwnershipManager.IsOwnerOfAccount(_accountId, OwnershipMode.Assignment)!=CheckCanPerformAttemptResult.Success)
                {
                    throw
                        new UnauthorizedAccessException(
                            string.Format(CultureInfo.CurrentCulture,
                                          "No access to create child objects for account {0}/{1}", accountName.FullName,
                                          _accountId));
                }

            }

            if (!dataRow.IsNull(FirstNameFieldName.FieldName))
            {
                currentPartnerName.FirstName = dataRow.GetString(FirstNameFieldName);
            }
            if (!dataRow.IsNull(LastNameFieldName.FieldName))
            {
                currentPartnerName.LastName = dataRow.GetString(LastNameFieldName);
            }

            // The parser may split or normalize the raw first and last names before they are used
            // for matching and for creating contacts.
            currentPartnerName = contactNameParser.Reparse(currentPartnerName);

            // NOTE: this code does not update address. 
            // It assumes that you are only importing new contacts here.
            Guid g = ParseGuid(dataRow.GetString(Field_ContactId)).GetValueOrDefault();
            
            // An explicit contact ID takes precedence over name matching. This ID is returned
            // whether an existing contact was loaded, a new one was created or neither happened.
            if (g != Guid.Empty)
            {
                //try Exact ID match
                var oldContact =
                    contactFactory.Load(g).Unwrap();
                // For an unknown ID, a contact is created under that ID only when the row has a
                // name, after account ownership and contact Append permission are checked.
                if (oldContact == null)
                {
                    if (!currentPartnerName.IsEmpty)
                    {
                        if (sessionOwnershipManager.IsOwnerOfAccount(_accountId, OwnershipMode.Assignment) !=
                            CheckCanPerformAttemptResult.
                                Success)
                    {
                        throw
                            new UnauthorizedAccessException(
                                string.Format(CultureInfo.CurrentCulture,
                                              "No access to create child objects for account {0}/{1}",
                                              accountName.FullName,
                                              _accountId));
                    }        
                        if (!sessionSecurityManager.HasAccessToModule(ObjectTypeID.ContactID, AccessPermissionLevels.Append))
                        {
                            throw new UnauthorizedAccessException("No access to create new objects of type Contact");
                        }
                        var contact = contactFactory.CreateStub(g);
                        CContact item = contact.CommonObject;

                        dataConversionManager.SetContactAccount(contact, _accountId, ContactUpdatedFlags.Duplicate, null);

                        item.CommonName = currentPartnerName;

                        contactFactory.Insert(contact);
                    }
                }
                else
                {
                    // An existing contact replaces the row's account with its own, or with
                    // Guid.Empty if it has none.
                    _accountId = oldContact.AccountId.GetValueOrDefault();
                }
                // Ownership of the contact itself is required for every explicit ID, including one
                // just created.
                if (sessionOwnershipManager.IsOwnerOfContact(g, OwnershipMode.Assignment) != CheckCanPerformAttemptResult.
                    Success)
                {
                    throw
                        new UnauthorizedAccessException(
                            string.Format(CultureInfo.CurrentCulture,
                                          "No access to create child objects for contact {0}",
                                          g));
                }
            }

            // Name matching runs only when no contact ID was given and a name is present.
            if (currentPartnerName.IsEmpty || g != Guid.Empty) return g;

            CContactName tmpKey = ToSearch(currentPartnerName);

            // Cache hit for this account and normalized name; the stored ID may be Guid.Empty from
            // an earlier row that found nothing and was skipped.
            if (contactIDs.ContainsKey(AccountId) &&
                contactIDs[AccountId].ContainsKey(tmpKey))
            {
                g = contactIDs[AccountId][tmpKey];
            }
            else
            {
                // try to find another contact
                CContact result = null;
                bool foundContact = false;
                // foundContact marks the cross-account search mode rather than a hit, and it also
                // selects the account-less LoadByName below.
                if (AccountId == Guid.Empty && MatchContactsOnNames)
                {
                    foundContact = true;
                    // Scans the name caches of all accounts and takes the first entry that
                    // matches.
                    foreach (Dictionary<CContactName, Guid> item in contactIDs.Values)
                    {
                        if (item.ContainsKey(tmpKey))
                        {
                            g = item[tmpKey];
                            break;
                        }
                    }
                }

                // Nothing is cached, so the store is queried for at most one contact with this
                // name, either in any account or in the row's account.
                if (g == Guid.Empty)
                {
                    if (foundContact)
                    {
                        result =
                             contactFactory.LoadByName(null, currentPartnerName, new PagingInfo{ MaxRecords = 1 }).FirstOrDefault().Unwrap();
                    }
                    else
                    {
                        result =
                            contactFactory.LoadByName(AccountId, currentPartnerName, new PagingInfo { MaxRecords = 1 }).FirstOrDefault().Unwrap();
                    }

                    // A contact is created only when none was found and skipping is off. Contact
                    // Append permission is checked before creating it.
                    if (result == null && !ImportSkipRowsOnNoContact)
                    {

                        if (!sessionSecurityManager.HasAccessToModule(ObjectTypeID.ContactID, AccessPermissionLevels.Append))
                        {
                            throw new UnauthorizedAccessException("No access to create new objects of type Contact");
                        }

                        IObjectWrapper<CContact> contactStub = contactFactory.CreateStub(Guid.NewGuid());
                        dataConversionManager.SetContactAccount(contactStub, AccountId, ContactUpdatedFlags.Duplicate, null);
                        result = contactStub.CommonObject;
                        result.CommonName = currentPartnerName;
                        contactFactory.Insert(contactStub);
                    }

                    // The outcome is cached under the row's account even when it is Guid.Empty.
                    // For example, two "Ann Lee" rows with no match and skipping on both return
                    // Guid.Empty after a single store query.
                    if (!contactIDs.ContainsKey(AccountId))
                    {
                        contactIDs.Add(AccountId, new Dictionary<CContactName, Guid>());
                    }

                    g = result == null ? Guid.Empty : result.ContactId;
                    contactIDs[AccountId][tmpKey] = g;
                }
            }

            return g;
        }
    }
}
