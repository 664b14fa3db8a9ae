using System;
using Xunit;

namespace WellaBex.CommonData.Tests
{
    /// <summary>
    /// Unique names: an account's Name is CoreName, "-" and BranchName within 64 characters; a
    /// contact's UniqueFullName is the editable name, ":" and a suffix within 128. NameTransformer
    /// builds them from the unique keys MetaDataProvider declares.
    /// </summary>
    public class NameBuildingTests
    {
        private readonly MetaDataProvider provider = new MetaDataProvider(new TestServiceMap());

        private NameTransformer ForAccount(string core, string suffix)
        {
            return new NameTransformer
            {
                MetaData = provider.GetMetaDataInfo(ObjectTypeID.TypeInfoAccount).UniqueFields[0],
                CoreName = core,
                Suffix = suffix,
            };
        }

        [Fact]
        public void AccountName_FieldLengthsAddUp()
        {
            MetaDataTableInfo accounts = provider.GetMetaDataInfo(ObjectTypeID.TypeInfoAccount);

            Assert.Equal(64, accounts.GetField("Name").MaxLength);
            Assert.Equal(48, accounts.GetField("CoreName").MaxLength);
            Assert.Equal(15, accounts.GetField("BranchName").MaxLength);
            Assert.Null(accounts.GetField("Nickname"));
        }

        [Fact]
        public void AccountName_IsCoreDashBranch_Trimmed()
        {
            NameTransformer t = ForAccount(" Acme ", " NY ");

            Assert.Equal("Acme-NY", t.CreateFullName());
            Assert.Equal("Acme", t.CoreName);
            Assert.Equal("NY", t.Suffix);
        }

        [Fact]
        public void AccountName_WithoutBranchIsTheCore()
        {
            Assert.Equal("Acme", ForAccount("Acme ", null).CreateFullName());
            Assert.Equal("", ForAccount(null, "  ").CreateFullName());
        }

        [Fact]
        public void AccountName_BranchAndCoreAreCutToFit()
        {
            NameTransformer longBranch = ForAccount("Acme", "ABCDEFGHIJKLMNOPQ");
            Assert.Equal("Acme-ABCDEFGHIJKLMNO", longBranch.CreateFullName());
            Assert.Equal("ABCDEFGHIJKLMNO", longBranch.Suffix);

            string core = new string('C', 60);
            string result = ForAccount(core, "NY").CreateFullName();
            Assert.Equal(new string('C', 48) + "-NY", result);
            Assert.True(result.Length <= 64);
        }

        [Fact]
        public void AccountName_CoreAlreadyEndingInBranchIsNotDoubled()
        {
            NameTransformer t = ForAccount("Acme-NY", "ny");

            Assert.Equal("Acme-NY", t.CreateFullName());
            Assert.Equal("Acme", t.CoreName);

            // A core that is only the suffix keeps it.
            NameTransformer onlySuffix = ForAccount("-NY", "NY");
            Assert.Equal("-NY-NY", onlySuffix.CreateFullName());
            Assert.Equal("-NY", onlySuffix.CoreName);
        }

        [Fact]
        public void AccountName_OverlongCoreWithoutBranch_IsSplitAtTheLastDash()
        {
            string core = new string('A', 50);
            NameTransformer t = ForAccount(core + "-Branch", null);

            Assert.Equal(core + "-Branch", t.CreateFullName());
            Assert.Equal("Branch", t.Suffix);
            Assert.Equal(new string('A', 48), t.CoreName);

            // Without a separator past the start the core stays as it is.
            NameTransformer noDash = ForAccount(new string('B', 60), null);
            noDash.CreateFullName();
            Assert.Null(noDash.Suffix);
            Assert.Equal(60, noDash.CoreName.Length);
        }

        [Fact]
        public void AccountName_CoreLongerThanTheNameWithoutBranch_IsCutToFit()
        {
            NameTransformer t = ForAccount(new string('A', 70) + "-Branch", null);

            Assert.Equal(new string('A', 48) + "-Branch", t.CreateFullName());
        }

        [Fact]
        public void ContactName_IsEditableNameColonSuffix()
        {
            MetaDataTableInfo contacts = provider.GetMetaDataInfo(ObjectTypeID.TypeInfoContact);
            var t = new NameTransformer { MetaData = contacts.UniqueFields[0], CoreName = "John Smith", Suffix = "2" };

            Assert.Equal("UniqueFullName", contacts.UniqueFields[0].UniqueFieldName);
            Assert.Equal("John Smith:2", t.CreateFullName());
        }

        [Fact]
        public void NoRoomForTheCore_Throws()
        {
            var tiny = new MetaDataUniqueFieldInfo(new MetaDataFieldInfo { FieldName = "Code", MaxLength = 1 }) { SuffixSeparator = "-" };
            var t = new NameTransformer { MetaData = tiny, CoreName = "X" };

            Assert.Throws<InvalidOperationException>(() => t.CreateFullName());
        }
    }
}
