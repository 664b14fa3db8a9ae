/*
 * Builds the validation metadata for accounts, contacts, quotations and sales, and lets callers
 * look it up or register more. EnsureInitialized creates the four built-in tables lazily, on the
 * first call to either public method. Each table has its fields, its unique-field sets and a
 * DuplicateValidator that is built through the service map and given this provider. Every table is
 * stored in two dictionaries, one keyed by resolved CLR type and one keyed by object type id.
 * GetMetaDataInfo tries the id first and the type second.
 */
using System;
using System.Collections.Generic;

using WellaBex.CommonData.DataValidation;
using WellaBex.DAL;

namespace WellaBex.CommonData
{
    [DefaultService(typeof(IMetaDataProvider), true)]
    public class MetaDataProvider : IMetaDataProvider
    {
        /// <summary>
        /// Set once the built-in tables are registered and never reset, so they are built at most
        /// once per provider.
        /// </summary>
        private bool isInitialized;
        private readonly IServiceMap _serviceMap;

        private void EnsureInitialized()
        {
            if (isInitialized)
                return;

            // The flag is set before the AssociateMetaData calls because AssociateMetaData itself
            // calls EnsureInitialized. Setting it afterwards would re-enter this method and
            // recurse without end.
            isInitialized = true;
            // Later registrations replace earlier ones under the same key. If the quotation and
            // sale type infos resolve to the same class, the type-keyed entry ends up holding the
            // sale table.
            AssociateMetaData(GetMetaDataAccount(), ObjectTypeID.TypeInfoAccount);
            AssociateMetaData(GetMetaDataContact(), ObjectTypeID.TypeInfoContact);
            AssociateMetaData(GetMetaDataQuotation(), ObjectTypeID.TypeInfoQuotation);
            AssociateMetaData(GetMetaDataSale(), ObjectTypeID.TypeInfoSale);
        }

        /// <summary>
        /// Returns the matching table, or null when none matches. An empty ObjectTypeId skips the
        /// id lookup. A hit on the id wins even if the resolved type maps to another table, and a
        /// miss on the id falls through to the type lookup.
        /// </summary>
        public MetaDataTableInfo GetMetaDataInfo(ObjectValidationTypeInfo dataTypeInfo)
        {
            EnsureInitialized();

            MetaDataTableInfo result;
            if (dataTypeInfo.ObjectTypeId != Guid.Empty
                && dataByObjectTypeId.TryGetValue(dataTypeInfo.ObjectTypeId, out result))
                return result;

            Type objectType = dataTypeInfo.ResolveObjectType();
            if (objectType != null && dataByType.TryGetValue(objectType, out result))
                return result;

            return null;
        }

        /// <summary>
        /// Stores metaData under the type resolved from dataTypeInfo and under metaData's own
        /// ObjectTypeId, replacing any earlier entry for either key. EnsureInitialized runs first,
        /// so a caller's entry for a built-in key overwrites the built-in table rather than being
        /// overwritten by it.
        /// </summary>
        public void AssociateMetaData(MetaDataTableInfo metaData, ObjectValidationTypeInfo dataTypeInfo)
        {
            EnsureInitialized();

            Type objectType = dataTypeInfo.ResolveObjectType();
            if (objectType != null)
                dataByType[objectType] = metaData;

            // The id key comes from the metadata, not from dataTypeInfo. With only a type
            // resolved, the table lands in dataByType alone; with neither key there is nothing to
            // store under, so the call throws.
            if (metaData.ObjectTypeId != Guid.Empty)
                dataByObjectTypeId[metaData.ObjectTypeId] = metaData;
            else if (objectType == null)
                throw new ArgumentNullException("dataTypeInfo");
        }

        /// <summary>
        /// Both maps are filled together by AssociateMetaData, and their initializers run before
        /// the constructor body.
        /// </summary>
        private Dictionary<Type, MetaDataTableInfo> dataByType = new Dictionary<Type, MetaDataTableInfo>();
        private Dictionary<Guid, MetaDataTableInfo> dataByObjectTypeId = new Dictionary<Guid, MetaDataTableInfo>();

        /// <summary>
        /// Keeps the service map for the builders, which pass each DuplicateValidator through
        /// _serviceMap.Build; no metadata is built here.
        /// </summary>
        public MetaDataProvider(IServiceMap serviceMap)
        {
            this._serviceMap = serviceMap;
        }

        /// <summary>
        /// Quotation table: one DocumentNumber field of at most 64 characters forms the whole
        /// unique key. That field gets a suffix validator but no required-name validator.
        /// </summary>
        private MetaDataTableInfo GetMetaDataQuotation()
        {
            const int goalMaxLength = 64;

            MetaDataFieldInfo DocumentNumberField = new MetaDataFieldInfo
            {
                FieldName = "DocumentNumber",
                MaxLength = goalMaxLength,
            };
            DocumentNumberField.NameValidators.Add(new ObjectNameSuffixValidator());

            var mdt = new MetaDataTableInfo()
            {
                TableName = "Quotations",
                ObjectTypeId = ObjectTypeID.QuotationID,

                Fields = new MetaDataFieldInfo[]
                {
                    DocumentNumberField,
                },
                UniqueFields = new MetaDataUniqueFieldInfo[]
                {
                    new MetaDataUniqueFieldInfo(DocumentNumberField),
                },
            };

            // The validator is built while EnsureInitialized is still registering. Any lookup made
            // from inside Build therefore finds only the tables registered so far, and the sale
            // and contact tables are among those not yet there.
            mdt.DataValidators.Add(_serviceMap.Build(new DuplicateValidator<CDocument>(ObjectTypeID.QuotationID)
                {
                    MetaDataProvider = this,
                }));

            return mdt;
        }

        /// <summary>
        /// Built the same way as the quotation table, with the table name Sales and SaleID used
        /// both as the table id and as the validator's id.
        /// </summary>
        private MetaDataTableInfo GetMetaDataSale()
        {
            const int goalMaxLength = 64;

            MetaDataFieldInfo DocumentNumberField = new MetaDataFieldInfo
            {
                FieldName = "DocumentNumber",
                MaxLength = goalMaxLength,
            };
            DocumentNumberField.NameValidators.Add(new ObjectNameSuffixValidator());

            var mdt = new MetaDataTableInfo()
            {
                TableName = "Sales",
                ObjectTypeId = ObjectTypeID.SaleID,

                Fields = new MetaDataFieldInfo[]
                {
                    DocumentNumberField,
                },
                UniqueFields = new MetaDataUniqueFieldInfo[]
                {
                    new MetaDataUniqueFieldInfo(DocumentNumberField),
                },
            };

            mdt.DataValidators.Add(_serviceMap.Build(new DuplicateValidator<CDocument>(ObjectTypeID.SaleID)
            {
                MetaDataProvider = this,
            }));

            return mdt;
        }

        /// <summary>
        /// Contact table: uniqueness is judged on UniqueFullName, EditableFullName and AccountId
        /// together, with ':' as the suffix separator. AccountId uses DatabaseFieldTypes.Ignore,
        /// and custom fields may hold up to 4000 characters.
        /// </summary>
        private MetaDataTableInfo GetMetaDataContact()
        {
            const int goalMaxLength = 128;

            MetaDataFieldInfo UniqueFullNameField = new MetaDataFieldInfo
            {
                FieldName = "UniqueFullName",
                MaxLength = goalMaxLength,
            };
            MetaDataFieldInfo EditableFullNameField = new MetaDataFieldInfo
            {
                FieldName = "EditableFullName",
                MaxLength = 96,
            };
            // EditableFullName is the only contact field given validators; FirstName and LastName
            // carry only length limits of 32 and 64.
            MarkAsRequiredTextIdField(EditableFullNameField);

            MetaDataFieldInfo FirstNameField = new MetaDataFieldInfo
            {
                FieldName = "FirstName",
                MaxLength = 32,
            };

            MetaDataFieldInfo LastNameField = new MetaDataFieldInfo
            {
                FieldName = "LastName",
                MaxLength = 64,
            };

            MetaDataFieldInfo AccountIdField = new MetaDataFieldInfo
            {
                FieldName = "AccountId",
                FieldType = DatabaseFieldTypes.Ignore,
            };

            var mdt = new MetaDataTableInfo()
            {
                TableName = "Contacts",
                ObjectTypeId = ObjectTypeID.ContactID,

                Fields = new MetaDataFieldInfo[]
                {
                    UniqueFullNameField,
                    EditableFullNameField,
                    FirstNameField,
                    LastNameField,
                    AccountIdField,
                },
                UniqueFields = new MetaDataUniqueFieldInfo[]
                {
                    new MetaDataUniqueFieldInfo(UniqueFullNameField, EditableFullNameField, AccountIdField)
                    {
                        SuffixSeparator = ":",
                    },
                },

                MaxCustomFieldLength = 4000,
            };

            mdt.DataValidators.Add(_serviceMap.Build(new DuplicateValidator<CContact>(ObjectTypeID.ContactID)
            {
                MetaDataProvider = this,
            }));

            return mdt;
        }

        /// <summary>
        /// Adds the required-name validator ahead of the suffix validator; the pair is used for the
        /// contact EditableFullName and the account CoreName.
        /// </summary>
        private static void MarkAsRequiredTextIdField(MetaDataFieldInfo field)
        {
            field.NameValidators.Add(new RequiredNameValidator());
            field.NameValidators.Add(new ObjectNameSuffixValidator());
        }

        /// <summary>
        /// Account table: Name (64), CoreName (48, required plus suffix) and BranchName (15, suffix
        /// only). The three fields together form one unique key joined with '-', and custom fields
        /// may hold 4000 characters.
        /// </summary>
        private MetaDataTableInfo GetMetaDataAccount()
        {
            const int BranchNameMaxLength = 15;
            const int CoreNameMaxLength = 48;
            const int NameMaxLength = 64;

            const int goalMaxLength = 4000;

            MetaDataFieldInfo NameField = new MetaDataFieldInfo
            {
                FieldName = "Name",
                MaxLength = NameMaxLength
            };

            MetaDataFieldInfo CoreNameField = new MetaDataFieldInfo
            {
                FieldName = "CoreName",
                MaxLength = CoreNameMaxLength
            };
            MarkAsRequiredTextIdField(CoreNameField);

            MetaDataFieldInfo BranchNameField = new MetaDataFieldInfo
            {
                FieldName = "BranchName",
                MaxLength = BranchNameMaxLength
            };
            BranchNameField.NameValidators.Add(new ObjectNameSuffixValidator());

            var mdt = new MetaDataTableInfo()
            {
                TableName = "Accounts",
                ObjectTypeId = ObjectTypeID.AccountID,

                Fields = new MetaDataFieldInfo[]
                {
                    NameField,
                    CoreNameField,
                    BranchNameField,
                },
                UniqueFields = new MetaDataUniqueFieldInfo[]
                {
                    new MetaDataUniqueFieldInfo(NameField, CoreNameField, BranchNameField)
                    {
                        SuffixSeparator = "-",
                    },
                },

                MaxCustomFieldLength = goalMaxLength,
            };

            mdt.DataValidators.Add(_serviceMap.Build(new DuplicateValidator<CAccount>(ObjectTypeID.AccountID)
            {
                MetaDataProvider = this,
            }));

            return mdt;
        }
    }
}
