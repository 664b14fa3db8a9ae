using System;
using System.Data;
using System.Linq;
using WellaBex.BusinessLayer.Services.Importing;
using WellaBex.CommonData;
using Xunit;

namespace WellaBex.BusinessLayer.Services.Tests
{
    /// <summary>
    /// Account import from an in-memory table: each row is created, skipped or reported as an
    /// error, and the statistics and log say which.
    /// </summary>
    public class ImportWorkerTests
    {
        private readonly FakeAccountFactory accounts = new FakeAccountFactory();
        private readonly FakeSecurity security = new FakeSecurity();
        private readonly FakeBusinessCache cache = new FakeBusinessCache();
        private readonly FakeExtendedFields fields = new FakeExtendedFields();
        private readonly Guid customerType = Guid.NewGuid();
        private readonly DataTable table = new DataTable("Accounts");

        public ImportWorkerTests()
        {
            GCF.ServiceMap.RegisterService<IMetaDataProvider>(new MetaDataProvider(GCF.ServiceMap.Current));
            GCF.ServiceMap.RegisterService<IExtendedFieldProviderFactory>(fields);
            GCF.ServiceMap.RegisterService<IAddressInfoServices>(new FakeAddressServices());
            GCF.ServiceMap.RegisterService<IBusinessCache>(cache);
            cache.AccountTypes.Items.Add(new FakeCharacteristic { Id = customerType, Name = "Customer" });

            // Characteristics are read from the two columns right after Description.
            foreach (var column in new[] { "Account", "Site", "Phone", "Website", "Description", "Type", "Product", "Note 1", "City" })
                table.Columns.Add(column, typeof(string));
        }

        private ImportWorker Import(bool overwriteDuplicates = false)
        {
            GCF.ServiceMap.RegisterService(new ContactImportManager(accounts, new FakeContactFactory(), security, new FakeOwnership(), null, null));
            var worker = new ImportWorker(new DataRowProcessingLogic(null)) { OverwriteDuplicates = overwriteDuplicates };
            worker.PrepareImport(table);
            worker.PreprocessTable(table, TableKind.Account);
            worker.PreprocessFinalize();
            worker.ImportAccounts(table);
            return worker;
        }

        private CAccount Stored(string coreName)
        {
            return accounts.Stored.Values.Single(a => a.CoreName == coreName);
        }

        [Fact]
        public void Rows_AreImportedSkippedOrReported()
        {
            cache.Accounts["Initech"] = Guid.NewGuid();
            table.Rows.Add(" Acme ", "NY", "555-1000", "acme.example", "Main customer", "Customer", null, "Met at fair", "Springfield");
            table.Rows.Add("Globex", null, null, null, null, "Reseller", null, null, null);
            table.Rows.Add(null, null, "555-2000", null, null, null, null, null, null);
            table.Rows.Add("initech", null, null, null, null, null, null, null, null);

            ImportWorker worker = Import();

            ImportStatisticsElement stats = worker.ImportStatistics.Accounts;
            Assert.Equal(1, stats.Imported);
            Assert.Equal(1, stats.Errors);
            Assert.Equal(2, stats.Skipped);
            Assert.Equal(100, worker.CurrentPercent);
            Assert.Equal(new[]
            {
                "Accounts",
                "Source line 2: No permissions to add characteristics; missing characteristic 'Reseller'",
                "Source line 3: Skip import account: no account name specified, no external ID specified",
                "Source line 4: Skip import account initech: account already exists",
            }, worker.ImportStatistics.Logs.ToArray());

            CAccount acme = Stored("Acme");
            Assert.Equal("NY", acme.BranchName);
            Assert.Equal("555-1000", acme.CompanyPhone);
            Assert.Equal("acme.example", acme.Website);
            Assert.Equal("Main customer", acme.Description);
            FakeFields acmeFields = fields.For(acme.AccountId);
            Assert.Equal(new[] { customerType }, acmeFields.TypeLists[1].Ids);
            Assert.Equal(new[] { "Met at fair" }, acmeFields.Notes);
            Assert.Equal("Springfield", acmeFields.BillingAddress.City);
        }

        [Fact]
        public void Admin_AddsAMissingCharacteristic()
        {
            security.Admin = true;
            table.Rows.Add("Globex", null, null, null, null, "Reseller;Customer", null, null, null);

            ImportWorker worker = Import();

            Assert.Equal(1, worker.ImportStatistics.Accounts.Imported);
            Guid reseller = cache.AccountTypes.Items.Single(c => c.Name == "Reseller").Id;
            Assert.Equal(new[] { reseller, customerType }, fields.For(Stored("Globex").AccountId).TypeLists[1].Ids);
        }

        [Fact]
        public void ContactRows_WriteTheirMappedFields_OverTheAccountsPhone()
        {
            var acme = new CAccount { AccountId = Guid.NewGuid(), Name = "Acme", CoreName = "Acme", CompanyPhone = "555-0000" };
            accounts.Stored[acme.AccountId] = acme;
            cache.Accounts["Acme"] = acme.AccountId;
            var contacts = new FakeContactFactory();
            var ownership = new FakeOwnership();
            GCF.ServiceMap.RegisterService(new ContactImportManager(accounts, contacts, security, ownership, new ContactNameParser(),
                new DefaultConversionManager(accounts, contacts, null, security, null, fields, ownership)));
            // The columns of the wizard's contact mapping, the two characteristics right after Last Name.
            var rows = new DataTable("Contacts");
            foreach (var column in new[] { "Account", "Site", "First Name", "Last Name", "Type C1", "Type C2", "Title", "Email", "Phone", "Mobile", "City" })
                rows.Columns.Add(column, typeof(string));
            rows.Rows.Add("Acme", null, "Jane", "Doe", null, null, "CTO", "jane@acme.example", "555-1000", "555-9000", "Springfield");

            var worker = new ImportWorker(new DataRowProcessingLogic(null));
            worker.PrepareImport(rows);
            worker.PreprocessTable(rows, TableKind.Contact);
            worker.PreprocessFinalize();
            worker.ImportContacts(rows);

            Assert.Equal(1, worker.ImportStatistics.Contacts.Imported);
            CContact jane = contacts.Stored.Values.Single();
            Assert.Equal(acme.AccountId, jane.AccountId);
            Assert.Equal("CTO", jane.Title);
            Assert.Equal("jane@acme.example", jane.Email);
            Assert.Equal("555-1000", jane.Phone);
            Assert.Equal("555-9000", jane.Mobile);
            Assert.Equal("Springfield", jane.Address.City);
        }

        [Fact]
        public void WithoutCreateRight_NewAccountsAreErrors_ExistingOnesAreUpdatedWhenOverwriting()
        {
            security.MayCreate = false;
            var existing = new CAccount { AccountId = Guid.NewGuid(), Name = "Initech", CoreName = "Initech", CompanyPhone = "1" };
            accounts.Stored[existing.AccountId] = existing;
            cache.Accounts["Initech"] = existing.AccountId;
            table.Rows.Add("Initech", null, "555-3000", null, null, null, null, null, null);
            table.Rows.Add("Hooli", null, "555-4000", null, null, null, null, null, null);

            ImportWorker worker = Import(overwriteDuplicates: true);

            Assert.Equal(1, worker.ImportStatistics.Accounts.Imported);
            Assert.Equal(1, worker.ImportStatistics.Accounts.Errors);
            Assert.Equal("555-3000", existing.CompanyPhone);
            Assert.Contains("Source line 2: No access to create new objects of type Account", worker.ImportStatistics.Logs);
            Assert.DoesNotContain(accounts.Stored.Values, a => a.CoreName == "Hooli");
        }

        [Fact]
        public void CustomFieldColumn_IsWrittenToTheAccountsField()
        {
            var region = new CustomTextField { Name = "Region" };
            fields.Custom = new IExtendedField[] { region };
            table.Columns.Add("Region", typeof(string));
            table.Rows.Add("Acme", null, null, null, null, null, null, null, null, "North");

            Import();

            Assert.Equal("North", region.Value.Data);
            Assert.Equal(new IExtendedField[] { region }, fields.For(Stored("Acme").AccountId).Updated);
        }

        /// <summary>A text custom field of the accounts.</summary>
        private sealed class CustomTextField : IExtendedField, IExtendedDescriptorInfo
        {
            public string Name { get; set; }
            public FieldValue Value { get; set; }
            public IExtendedDescriptorInfo FieldInfo { get { return this; } }
            public string FormattedValue { get { return Value.Data; } }
            public object UntypedValue { get { return Value.Data; } set { throw new NotSupportedException(); } }
            public WellaBex.DAL.DatabaseFieldTypes StrongType { get { return WellaBex.DAL.DatabaseFieldTypes.Text; } }
            public string[] DropDownValues() { return null; }
            public System.Collections.Generic.IEnumerable<string> FieldAliases { get { return new string[0]; } }
            public string DataType { get { return "Text"; } }
            public string DataFormat { get { return null; } }
            public int SortOrder { get { return 0; } }
            public bool Enabled { get { return true; } }
            public Guid FieldId { get; } = Guid.NewGuid();
        }
    }
}
