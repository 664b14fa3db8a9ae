using System;
using WellaBex.CommonData;
using WellaBex.CommonData.DataManagement;
using Xunit;

namespace WellaBex.BusinessLayer.Services.Tests
{
    /// <summary>
    /// Converting a lead into a contact, with its company as a new or existing account.
    /// </summary>
    public class DefaultConversionManagerTests
    {
        private readonly FakeAccountFactory accounts = new FakeAccountFactory();
        private readonly FakeContactFactory contacts = new FakeContactFactory();
        private readonly FakeSecurity security = new FakeSecurity();
        private readonly FakeOwnership ownership = new FakeOwnership();
        private readonly FakeGlobalCache globalCache = new FakeGlobalCache { CurrentUserId = Guid.NewGuid() };
        private readonly FakeExtendedFields fields = new FakeExtendedFields();
        private readonly DefaultConversionManager manager;

        public DefaultConversionManagerTests()
        {
            manager = new DefaultConversionManager(accounts, contacts, null, security, globalCache, fields, ownership);
        }

        private static CLead NewLead()
        {
            var lead = new CLead
            {
                LeadId = Guid.NewGuid(),
                LeadSourceId = Guid.NewGuid(),
                CompanyName = "Acme",
                CommonName = new CContactName { FirstName = "Jane", LastName = "Doe" },
                Title = "CTO",
                Email = "jane@acme.example",
                Phone = "555-1000",
                Website = "acme.example",
            };
            lead.Address.City = "Springfield";
            return lead;
        }

        [Fact]
        public void NewCompany_BecomesAnAccountWithTheLeadAsItsContact()
        {
            CLead lead = NewLead();
            Guid owner = Guid.NewGuid();

            CContact contact = manager.LeadToContact(lead, owner);

            CAccount account = accounts.LoadByName("Acme").CommonObject;
            Assert.Equal(owner, account.OwnerId);
            Assert.Equal("acme.example", account.Website);
            Assert.Equal("555-1000", account.CompanyPhone);
            Assert.Equal(lead.LeadId, account.LeadId);
            Assert.Equal(lead.LeadSourceId, account.LeadSourceId);
            Assert.Equal("Springfield", fields.For(account.AccountId).BillingAddress.City);

            Assert.Same(contact, contacts.Stored[contact.ContactId]);
            Assert.Equal(account.AccountId, contact.AccountId);
            Assert.Equal(owner, contact.OwnerId);
            Assert.Equal("Doe", contact.LastName);
            Assert.Equal("CTO", contact.Title);
            Assert.Equal("jane@acme.example", contact.Email);
            Assert.Equal("Springfield", contact.Address.City);
            Assert.Equal(lead.LeadId, contact.LeadId);
            Assert.Equal(3, fields.For(contact.ContactId).LeadImports.Count);

            Assert.Equal(owner, lead.EmployeeId);
            Assert.Equal(contact.ContactId, lead.ContactId);
            Assert.Equal(ObjectTypeID.LeadStatusID_Converted, lead.LeadStatusId);
            Assert.NotNull(lead.ClosedUtc);
        }

        [Fact]
        public void NewCompany_WithoutTheRightToCreateAccounts_IsRefused()
        {
            security.MayCreate = false;

            var ex = Assert.Throws<InvalidOperationException>(() => manager.LeadToContact(NewLead(), Guid.Empty));

            Assert.Equal("No access to create a new Account", ex.Message);
            Assert.Empty(accounts.Stored);
            Assert.Empty(contacts.Stored);
        }

        [Fact]
        public void ExistingAccount_NeedsTheRightToAddChildren()
        {
            var acme = new CAccount { AccountId = Guid.NewGuid(), Name = "Acme" };
            accounts.Stored[acme.AccountId] = acme;
            ownership.Result = CheckCanPerformAttemptResult.NoAccess;

            var ex = Assert.Throws<InvalidOperationException>(() => manager.LeadToContact(NewLead(), Guid.Empty));

            Assert.StartsWith("Cannot create child objects for account Acme/", ex.Message);
            Assert.Equal(OwnershipMode.CanCreateChildObjects, Assert.Single(ownership.AskedModes));
            Assert.Empty(contacts.Stored);

            ownership.Result = CheckCanPerformAttemptResult.Success;
            CContact contact = manager.LeadToContact(NewLead(), Guid.Empty);
            Assert.Equal(acme.AccountId, contact.AccountId);
            Assert.Equal(globalCache.CurrentUserId, contact.OwnerId);
        }

        [Fact]
        public void LinkedContact_TakesOnlyTheLeadsFilledFields_AndKeepsAnEarlierCloseTime()
        {
            var existing = new CContact { ContactId = Guid.NewGuid(), Title = "CEO", Mobile = "555-9999", Email = "old@acme.example" };
            contacts.Stored[existing.ContactId] = existing;
            CLead lead = NewLead();
            lead.Title = null;
            lead.ContactId = existing.ContactId;
            var closed = new DateTime(2020, 1, 2, 0, 0, 0, DateTimeKind.Utc);
            lead.ClosedUtc = closed;

            CContact contact = manager.LeadToContact(lead, Guid.Empty);

            Assert.Same(existing, contact);
            Assert.Equal(OwnershipMode.Edit, Assert.Single(ownership.AskedModes));
            Assert.Empty(accounts.Stored);
            Assert.Equal("CEO", contact.Title);
            Assert.Equal("555-9999", contact.Mobile);
            Assert.Equal("jane@acme.example", contact.Email);
            Assert.Equal(closed, lead.ClosedUtc);
            Assert.Equal(globalCache.CurrentUserId, lead.EmployeeId);
        }

        [Fact]
        public void SetContactAccount_WithLeadAmongTheForcedFlags_TakesTheAccountsLead()
        {
            var acme = new CAccount { AccountId = Guid.NewGuid(), Name = "Acme", LeadId = Guid.NewGuid() };
            accounts.Stored[acme.AccountId] = acme;
            var contact = new CContact { ContactId = Guid.NewGuid(), LeadId = Guid.NewGuid() };

            ContactUpdatedFlags? changed = manager.SetContactAccount(new ObjectWrapper<CContact>(contact, null), acme.AccountId, ContactUpdatedFlags.All, null);

            Assert.Equal(acme.LeadId, contact.LeadId);
            Assert.Equal(ContactUpdatedFlags.Lead, changed);
        }

        [Fact]
        public void SetLead_KeepsATargetsSourceForANewLead_AndReportsChanges()
        {
            var source = Guid.NewGuid();
            var contact = new CContact { LeadSourceId = source };
            var wrapper = new ObjectWrapper<CContact>(contact, null);
            var lead = new CAccount { LeadId = Guid.NewGuid(), LeadSourceId = Guid.NewGuid() };

            Assert.True(manager.SetLead(wrapper, lead));
            Assert.Equal(lead.LeadId, contact.LeadId);
            Assert.Equal(source, contact.LeadSourceId);
            Assert.False(manager.SetLead(wrapper, lead));

            Assert.True(manager.SetLead(wrapper, null));
            Assert.Null(contact.LeadId);
        }
    }
}
