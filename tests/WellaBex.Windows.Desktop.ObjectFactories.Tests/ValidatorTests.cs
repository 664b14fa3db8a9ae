using System;
using System.Linq;
using WellaBex.CommonData;
using WellaBex.CommonData.DataValidation;
using WellaBex.Windows.Desktop.ObjectFactories.Validators;
using Xunit;

namespace WellaBex.Windows.Desktop.ObjectFactories.Tests
{
    /// <summary>
    /// Account and contact validation as the data forms run it (DataValidationService with the
    /// metadata's validators), with the desktop duplicate lookups reading the database.
    /// </summary>
    public class ValidatorTests
    {
        private static readonly Guid OtherAccount = new Guid("aaaaaaaa-0000-0000-0000-000000000001");
        private static readonly Guid OtherContact = new Guid("cccccccc-0000-0000-0000-000000000001");
        private readonly DataValidationService service;

        public ValidatorTests()
        {
            GCF.Initialize(typeof(AccountFactory).Assembly, typeof(DataValidationService).Assembly);
            TestDatabase.Reset();
            service = new DataValidationService(new MetaDataProvider(GCF.ServiceMap.Current));

            // The database holds one account "Acme" and one contact "John Smith" without account.
            TestDatabase.Answer = c =>
            {
                if (c.Sql.Contains("FROM [Accounts]") && string.Equals("Acme", c["@i_AccountName"] as string, StringComparison.OrdinalIgnoreCase)
                    && !OtherAccount.Equals(c["@i_AccountId"]))
                    return TestDatabase.Table(new[] { "AccountId", "Name" }, new object[] { OtherAccount, "Acme" });
                if (c.Sql.Contains("from Contacts") && c.Sql.Contains("Contacts.AccountId IS NULL")
                    && "John".Equals(c["@i_FirstName"]) && "Smith".Equals(c["@i_LastName"]))
                    return TestDatabase.Table(new[] { "ContactId", "AccountId", "OwnerId" }, new object[] { OtherContact, DBNull.Value, Guid.Empty });
                return null;
            };
        }

        private static ObjectValidationParameters For(ObjectValidationTypeInfo type, string fieldCode)
        {
            return new ObjectValidationParameters { ObjectType = type, FieldCode = fieldCode, AssumeObjectIsNew = true };
        }

        [Fact]
        public void AccountNameUsedByAnotherAccountIsADuplicate()
        {
            var account = new CAccount { AccountId = Guid.NewGuid(), Name = "ACME", CoreName = "ACME" };

            ValidationResult result = service.Validate(account, For(ObjectTypeID.TypeInfoAccount, null)).Single();

            Assert.False(result.Success);
            Assert.Equal(ValidationErrorCode.DuplicateFound, result.ErrorCode);
            var query = TestDatabase.Sent.Single();
            Assert.Equal(account.AccountId, query["@i_AccountId"]);
            Assert.Equal("ACME", query["@i_AccountName"]);

            // The account that owns the name may keep it, and a free name passes.
            Assert.True(service.Validate(new CAccount { AccountId = OtherAccount, Name = "Acme" }, For(ObjectTypeID.TypeInfoAccount, null)).Single().Success);
            Assert.True(service.Validate(new CAccount { AccountId = Guid.NewGuid(), Name = "Globex" }, For(ObjectTypeID.TypeInfoAccount, null)).Single().Success);
        }

        [Fact]
        public void AccountWithoutNameMissesARequiredField()
        {
            ValidationResult result = service.Validate("  ", For(ObjectTypeID.TypeInfoAccount, "CoreName")).First();

            Assert.False(result.Success);
            Assert.Equal(ValidationErrorCode.RequiredValue, result.ErrorCode);
        }

        [Fact]
        public void ContactWithTheNameOfAnotherContactIsADuplicate()
        {
            var contact = new CContact { ContactId = Guid.NewGuid(), FirstName = "John", LastName = "Smith" };

            ValidationResult result = service.Validate(contact, For(ObjectTypeID.TypeInfoContact, null)).Single();

            Assert.False(result.Success);
            Assert.Equal(ValidationErrorCode.DuplicateFound, result.ErrorCode);
            Assert.True(service.Validate(new CContact { ContactId = OtherContact, FirstName = "John", LastName = "Smith" }, For(ObjectTypeID.TypeInfoContact, null)).Single().Success);
            Assert.True(service.Validate(new CContact { ContactId = Guid.NewGuid(), FirstName = "Jane", LastName = "Smith" }, For(ObjectTypeID.TypeInfoContact, null)).Single().Success);
        }

        [Fact]
        public void ContactWithoutNameMissesARequiredField()
        {
            ValidationResult result = service.Validate("", For(ObjectTypeID.TypeInfoContact, "EditableFullName")).First();

            Assert.Equal(ValidationErrorCode.RequiredValue, result.ErrorCode);
        }

        [Fact]
        public void PrefixNotInTheLookupListIsReported()
        {
            // The enabled contact prefixes in the database: "Dr." and "Mr.".
            TestDatabase.Answer = c => c.Sql.IndexOf("NamedObjects", StringComparison.OrdinalIgnoreCase) < 0 ? null
                : TestDatabase.Table(new[] { "ID", "Name", "ObjectTypeID", "Description", "Order", "Enabled", "SourceID", "XmlData", "Code", "OwnerUserID", "ParentObjectID", "DeletedOn" },
                    new object[] { Guid.NewGuid(), "Dr.", (Guid)ObjectTypeID.ContactPrefixes, null, 1, true, null, null, null, DBNull.Value, DBNull.Value, DBNull.Value },
                    new object[] { Guid.NewGuid(), "Mr.", (Guid)ObjectTypeID.ContactPrefixes, null, 2, true, null, null, null, DBNull.Value, DBNull.Value, DBNull.Value });
            WellaBex.BusinessLayer.GlobalCache.ClearCache();
            var lookup = new LookupValidationService();

            Assert.True(lookup.LookupValueExists(LookupType.ContactNamePrefix, "Dr."));
            Assert.False(lookup.LookupValueExists(LookupType.ContactNamePrefix, "Sir"));
            Assert.Throws<NotImplementedException>(() => lookup.LookupValueExists(LookupType.Undefined, "Dr."));
            Assert.Throws<ArgumentNullException>(() => lookup.LookupValueExists(Guid.Empty, "Dr."));
        }

        [Fact]
        public void OnlySupportedFieldsAreChecked()
        {
            Assert.Throws<NotImplementedException>(() => new AccountValidator().ValidateNoDuplicates("Phone", "1", new CAccount(), new ObjectValidationParameters()));
            Assert.Throws<NotImplementedException>(() => new ContactValidator().ValidateNoDuplicates("Email", "a@b", new CContact(), new ObjectValidationParameters()));
        }
    }
}
