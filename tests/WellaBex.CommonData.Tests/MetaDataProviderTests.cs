using System;
using Xunit;

namespace WellaBex.CommonData.Tests
{
    /// <summary>
    /// Table lookup: by object type id first, then by CLR type; quotations and sales share
    /// CDocument and are told apart only by id.
    /// </summary>
    public class MetaDataProviderTests
    {
        private readonly MetaDataProvider provider = new MetaDataProvider(new TestServiceMap());

        [Fact]
        public void BuiltInTables_AreFoundByTypeInfo()
        {
            Assert.Equal("Accounts", provider.GetMetaDataInfo(ObjectTypeID.TypeInfoAccount).TableName);
            Assert.Equal("Contacts", provider.GetMetaDataInfo(ObjectTypeID.TypeInfoContact).TableName);
            Assert.Equal("Quotations", provider.GetMetaDataInfo(ObjectTypeID.TypeInfoQuotation).TableName);
            Assert.Equal("Sales", provider.GetMetaDataInfo(ObjectTypeID.TypeInfoSale).TableName);
        }

        [Fact]
        public void DocumentWithoutId_GetsTheSalesTable_AndUnknownGetsNull()
        {
            Assert.Equal("Sales", provider.GetMetaDataInfo(new ObjectValidationTypeInfo(typeof(CDocument), Guid.Empty)).TableName);
            Assert.Equal("Accounts", provider.GetMetaDataInfo(new ObjectValidationTypeInfo { ObjectTypeId = ObjectTypeID.AccountID }).TableName);
            Assert.Null(provider.GetMetaDataInfo(new ObjectValidationTypeInfo { ObjectTypeId = Guid.NewGuid() }));
            Assert.Null(provider.GetMetaDataInfo(new ObjectValidationTypeInfo()));
        }

        [Fact]
        public void EachBuiltInTable_HasOneDuplicateCheck()
        {
            Assert.Single(provider.GetMetaDataInfo(ObjectTypeID.TypeInfoAccount).DataValidators);
            Assert.Single(provider.GetMetaDataInfo(ObjectTypeID.TypeInfoContact).DataValidators);
            Assert.Single(provider.GetMetaDataInfo(ObjectTypeID.TypeInfoSale).DataValidators);
        }

        [Fact]
        public void AssociateMetaData_ReplacesByIdOrType_AndNeedsOneKey()
        {
            Guid id = Guid.NewGuid();
            provider.AssociateMetaData(new MetaDataTableInfo { TableName = "First", ObjectTypeId = id }, new ObjectValidationTypeInfo());
            provider.AssociateMetaData(new MetaDataTableInfo { TableName = "Second", ObjectTypeId = id }, new ObjectValidationTypeInfo());
            Assert.Equal("Second", provider.GetMetaDataInfo(new ObjectValidationTypeInfo { ObjectTypeId = id }).TableName);

            provider.AssociateMetaData(new MetaDataTableInfo { TableName = "Users" }, new ObjectValidationTypeInfo(typeof(CUser), Guid.Empty));
            Assert.Equal("Users", provider.GetMetaDataInfo(new ObjectValidationTypeInfo(typeof(CUser), Guid.Empty)).TableName);

            Assert.Throws<ArgumentNullException>(() => provider.AssociateMetaData(new MetaDataTableInfo(), new ObjectValidationTypeInfo()));
        }
    }
}
