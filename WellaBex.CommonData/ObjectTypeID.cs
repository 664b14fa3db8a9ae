/*
 * Wraps a Guid in a small value type that names the kind of a business object, and holds the set
 * of fixed ids the program uses. Equality, hashing and text all defer to the inner Guid. Implicit
 * conversions both ways let an ObjectTypeID and a Guid stand in for each other, so the constants
 * work as keys and as Guid arguments alike. A constructor maps KnownObjectType values onto the
 * matching constants. The TypeInfo properties pair the account, contact, quotation and sale ids
 * with their classes for MetaDataProvider.
 */
using System;
using System.Diagnostics.CodeAnalysis;

namespace WellaBex.CommonData
{
    /// <summary>
    /// Struttura che contiene un GUID per distinguere il tipo di oggetto.
    /// A questa struttura esiste un enumerativo corrispondente, ma usando 
    /// direttamente questa struttura è possibile usare tali "tipi" senza dover modificare
    /// questo stesso codice per ogni tipo nuovo.
    /// </summary>
    [Serializable]
    public struct ObjectTypeID
    {
        /// <summary>
        /// Each constant is a static readonly wrapper around a fixed Guid, initialized once and in
        /// textual order before the type is first used; two constants are equal only when their
        /// Guids are.
        /// </summary>
        public static readonly ObjectTypeID AccountOptionFieldID = new ObjectTypeID(new Guid("CDCF21D1-74BB-4F11-93EF-44B53F5011E5"));
        public static readonly ObjectTypeID ContactOptionFieldID = new ObjectTypeID(new Guid("0C5E195A-16DA-46F0-A8C2-3F920233FF2A"));
        public static readonly ObjectTypeID AccountTabID = new ObjectTypeID(new Guid("3517215E-44AA-44D8-ABE1-649DB2C2AD17"));

        public static readonly ObjectTypeID ActionPlanTypeActivityId = new ObjectTypeID(new Guid("34C2B886-D20C-4A19-ACDF-AF1C0972ED0B"));
        public static readonly ObjectTypeID ActionPlanTypeId = new ObjectTypeID(new Guid("55846FE8-2F05-4501-B94F-2CDDF185B030"));

        public static readonly ObjectTypeID ActivityTypeID = new ObjectTypeID(new Guid("D0DDFA74-E53D-455C-9699-D4C4C88CCFD6"));
        public static readonly ObjectTypeID UserID = new ObjectTypeID(new Guid("0A523DD7-5016-4FF6-90B1-8AEA25D9B04C"));
        public static readonly ObjectTypeID UserTeamID = new ObjectTypeID(new Guid("EDA6F82D-3F64-4888-A1EE-8D951E18953A"));
        public static readonly ObjectTypeID CryptoKeyID = new ObjectTypeID(new Guid("55BD463B-349B-4B80-9BA0-615925E2AC71"));

        public static readonly ObjectTypeID PriceLevelId = new ObjectTypeID(new Guid("CA6FCAC4-A5C8-4480-AE36-77ECD9866EF5"));

        public static readonly ObjectTypeID HtmlTemplateID = new ObjectTypeID(new Guid("4CF4452F-C991-4896-B65B-C9955AFE3248"));

        public static readonly ObjectTypeID CampaignStatusID = new ObjectTypeID(new Guid("A1B82EF4-779B-4F59-BEA2-AB87204051D4"));
        public static readonly ObjectTypeID CampaignTypeID = new ObjectTypeID(new Guid("C4FE32DB-E661-4B23-BCB2-83DD86A51F9F"));

        public static readonly ObjectTypeID RelationshipTypeId = new ObjectTypeID(new Guid("83EC585A-00C7-40B4-82E6-0661335E4537"));
        public static readonly ObjectTypeID DecisionRoleId = new ObjectTypeID(new Guid("68753F72-D1CE-4ECE-8F4C-A3211B58A185"));

        public static readonly ObjectTypeID OpportunityTabId = new ObjectTypeID(new Guid("DD61EA39-9399-4162-B1E7-9CA0E779A2E2"));
        public static readonly ObjectTypeID OpportunityTabDataId = new ObjectTypeID(new Guid("B55CEB34-76B8-4968-9FA0-B79E3195E9EF"));

        public static readonly ObjectTypeID OpportunityDetailFieldId = new ObjectTypeID(new Guid("D3E289B7-C305-4D16-8A73-4C632B2FB3CE"));
        public static readonly ObjectTypeID OpportunityOptionFieldId = new ObjectTypeID(new Guid("EEB1F89B-6AC6-46C4-9536-4240A6E30C14"));

        /// <summary>
        /// These are typed as plain Guid, unlike their neighbours; the implicit conversions let
        /// code pass either kind where the other is expected.
        /// </summary>
        public static readonly Guid CoordTypeID_ContactEmail2 = new Guid("D230A3A4-20A7-4A37-B747-E52785E53FDE");
        public static readonly Guid CoordTypeID_ContactBusinessAddress = new Guid("DBC2DC51-6E32-495E-BEA9-340B2C299024");
        public static readonly Guid CoordTypeID_ContactHomeAddress = new Guid("CD905ABA-C9EB-44CD-89CF-DB8FD948EF20");
        public static readonly Guid CoordTypeID_Custom_AssistantPhone = new Guid("6E66699A-A69B-48F7-93CF-E9ACE1F47597");
        public static readonly Guid CoordTypeID_ContactHomePhone = new Guid("546CC7C3-DA5E-42CE-8222-928238176408");

        public static readonly ObjectTypeID CoordTypeId_AccountShippingAddressTypeId = new ObjectTypeID(new Guid("51DE3357-FAE5-4BAC-9634-C641DDAEDC24"));
        public static readonly ObjectTypeID CoordTypeId_AccountBillingAddressTypeId = new ObjectTypeID(new Guid("4EE88E82-0B04-48AA-B186-BA685D4AD743"));



        /// <summary>
        /// Wraps Guid.Empty, so it equals default(ObjectTypeID).
        /// </summary>
        public static readonly ObjectTypeID Unknown = new ObjectTypeID(Guid.Empty);
        public static readonly ObjectTypeID BranchID = new ObjectTypeID(new Guid("BD0B36DA-20C4-4AD3-BB07-FE744B1DAA6F"));
        public static readonly ObjectTypeID ActivityID = new ObjectTypeID(new Guid("536D8408-8ADC-48F4-869E-E04E20F1A22A"));
        public static readonly ObjectTypeID ActionPlanID = new ObjectTypeID(new Guid("25D5FC23-51C6-4F0D-AB0B-EFC568AD564F"));
        public static readonly ObjectTypeID TaskID = new ObjectTypeID(new Guid("B4377B57-5ECC-44C4-95DC-25276147DF3D"));
        /// <summary>
        /// The four ids that MetaDataProvider gives to its tables, both as each table's
        /// ObjectTypeId and through the TypeInfo properties below.
        /// </summary>
        public static readonly ObjectTypeID AccountID = new ObjectTypeID(new Guid("736E8CDF-6F73-45AF-869D-84DA02A61576"));
        public static readonly ObjectTypeID ContactID = new ObjectTypeID(new Guid("CDF5D8E2-3483-4648-AC3B-D81690F4B31A"));
        public static readonly ObjectTypeID OpportunityID = new ObjectTypeID(new Guid("B86A9E23-4D42-42B9-8BB5-D84FFF656898"));
        public static readonly ObjectTypeID QuotationID = new ObjectTypeID(new Guid("3E16BDC5-5EF9-4CA0-962B-B7CA66A7E2E8"));
        public static readonly ObjectTypeID SaleID = new ObjectTypeID(new Guid("6C003044-0490-48B1-8778-39854EF9E6C1"));

        public static readonly ObjectTypeID SaleStatus = new ObjectTypeID(new Guid("CB8B278D-EFC5-4A8B-A4DD-FF151A524DE5"));

        public static readonly ObjectTypeID QuotationStatusActive = new ObjectTypeID(new Guid("38973BD8-CAD2-464A-AC76-19A803B84F55"));
        public static readonly ObjectTypeID QuotationStatusAccepted = new ObjectTypeID(new Guid("A583064D-7B69-4CDF-9562-EB7758DDCBC7"));
        public static readonly ObjectTypeID QuotationStatusRejected = new ObjectTypeID(new Guid("65A6E7BE-0FF7-4A83-80CD-C1A6C514F55D"));
        public static readonly ObjectTypeID QuotationStatusLost = new ObjectTypeID(new Guid("482468CA-425B-49A3-8FD0-D0089F3716FD"));
        public static readonly ObjectTypeID QuotationStatusOther = new ObjectTypeID(new Guid("E369E921-5CC4-4D50-86BA-98FCD876A6A8"));

        public static readonly ObjectTypeID SaleRegionID = new ObjectTypeID(new Guid("865FE920-D9B2-4BB5-9711-E95A83AD03B8"));
        public static readonly ObjectTypeID AttachmentID = new ObjectTypeID(new Guid("08759EE8-AC53-4E29-A8A2-F9BFC2D92CD7"));

        public static readonly ObjectTypeID ActivityCat1 = new ObjectTypeID(new Guid("42C44051-225D-42F4-8249-798AE742735E"));
        public static readonly ObjectTypeID ActivityCat2 = new ObjectTypeID(new Guid("39FE180C-46C1-42C0-8F1B-3A37B669C10E"));
        public static readonly ObjectTypeID ContactPrefixes = new ObjectTypeID(new Guid("F518DC49-6432-455B-BA3A-714DB4A40307"));
        public static readonly ObjectTypeID ContactSuffixes = new ObjectTypeID(new Guid("925AB8A0-6090-45C4-8EC5-2B8A9906AAB6"));
        public static readonly ObjectTypeID LeadSourceTypeID = new ObjectTypeID(new Guid("B50B1C50-BFBA-4333-B888-BA451E553D91"));

        public static readonly ObjectTypeID CaseCategoryID = new ObjectTypeID(new Guid("C18EA821-652E-4D32-A8EC-A8EEB1884623"));
        public static readonly ObjectTypeID CaseStatusID = new ObjectTypeID(new Guid("3C7356A7-F4A3-4740-8FAD-9AA01575D760"));
        public static readonly ObjectTypeID LeadID = new ObjectTypeID(new Guid("6EE5AF81-8A96-4F92-AB97-ECBB660AECB6"));
        public static readonly ObjectTypeID CaseID = new ObjectTypeID(new Guid("BA126AD6-C7C8-4680-B9F2-82C0E82E83F7"));
        public static readonly ObjectTypeID CampaignID = new ObjectTypeID(new Guid("767DD03C-A870-4C7B-867C-855B8B3196BF"));

        public static readonly ObjectTypeID LeadStageID = new ObjectTypeID(new Guid("D1A3BA02-D826-4511-91C2-8BC33FB9F909"));
        public static readonly ObjectTypeID LeadQualityID = new ObjectTypeID(new Guid("9A465CF8-5ACB-47F8-BD91-7FB6BC073D75"));
        public static readonly ObjectTypeID CampaignElementId = new ObjectTypeID(new Guid("1C250DC4-B13E-4854-8B81-2C61B507442F"));
        public static readonly ObjectTypeID LeadStatusID = new ObjectTypeID(new Guid("5C2FA2A0-26F4-4C8B-A8F0-40130F19C9D2"));
        public static readonly ObjectTypeID UserGroupID = new ObjectTypeID(new Guid("5CF16F0A-51E7-4862-85D1-682D3E9528E8"));

        public static readonly ObjectTypeID ObjectDetailFieldId = new ObjectTypeID(new Guid("D92E70AE-02EA-4AED-8DDD-312026833D11"));
        public static readonly ObjectTypeID QuotationDetailFieldId = new ObjectTypeID(new Guid("08D45895-9AE3-4CA4-8540-3EC64075B406"));

        /// <summary>
        /// Plain Guids that GetKnownLeadStatusID pairs with display names.
        /// </summary>
        public static readonly Guid LeadStatusID_Working = new Guid("E082E8A2-87B9-40B1-8807-0D8A49D6CADE");
        public static readonly Guid LeadStatusID_Closed = new Guid("6C94DB85-4148-4EB4-ADC5-8975423A0ABB");
        public static readonly Guid LeadStatusID_Converted = new Guid("756CCD8D-2C2C-4B8C-8CBE-3142816E1185");

        /// <summary>
        /// The only state. It is readonly, so a value never changes after construction, and a
        /// default instance holds Guid.Empty.
        /// </summary>
        private readonly Guid ID;

        /// <summary>
        /// A boxed Guid with the same value also counts as equal, so an ObjectTypeID can be matched
        /// against raw Guids through object.Equals; any other object, null included, gives false.
        /// </summary>
        public override Boolean Equals(Object obj)
        {
            if (obj is ObjectTypeID) return ID.Equals(((ObjectTypeID)obj).ID);
            else if (obj is Guid) return ID.Equals((Guid)obj);
            return false;
        }
        /// <summary>
        /// Same hash as the inner Guid, which keeps it consistent with Equals for hashed
        /// collections.
        /// </summary>
        public override Int32 GetHashCode()
        {
            return ID.GetHashCode();
        }
        /// <summary>
        /// Uses the Guid's default format: 32 hex digits in hyphenated groups.
        /// </summary>
        public override String ToString()
        {
            return ID.ToString();
        }

        public ObjectTypeID(Guid typeID)
        {
            this.ID = typeID;
        }
        /// <summary>
        /// Explicit form of the implicit Guid conversion below.
        /// </summary>
        public Guid ToID()
        {
            return ID;
        }

        /// <summary>
        /// The name of a business object class in words, for messages: "ChangeDriver" gives "Change Driver".
        /// </summary>
        public static string GetFriendlyName(Type type)
        {
            // A null type gives an empty string instead of throwing.
            if (type == null) return string.Empty;
            // The pattern matches only the empty gap after a lowercase letter or digit and before
            // a capital, and a space goes in there. For example, "Item2Group" gives "Item2 Group".
            // "CAccount" and "HTMLTemplate" stay unchanged, because no capital in them follows a
            // lowercase letter or digit.
            return System.Text.RegularExpressions.Regex.Replace(type.Name, "(?<=[a-z0-9])(?=[A-Z])", " ");
        }

        /// <summary>
        /// Compares the inner Guid with Guid.Empty, so it is true for Unknown and for an unassigned
        /// default value.
        /// </summary>
        public Boolean IsEmpty
        {
            get { return ID == Guid.Empty; }
        }

        #region KnownObjectType Support

        /// <summary>
        /// Maps each listed KnownObjectType to its constant through the implicit Guid conversion;
        /// every other value throws, so no instance is left with an unmapped id. DashboardID is
        /// declared further down, and this works because static initialization finishes before any
        /// outside constructor call. A static initializer above DashboardID that called this
        /// constructor with Dashboard would read Guid.Empty.
        /// </summary>
        public ObjectTypeID(KnownObjectType objectType)
        {
            switch (objectType)
            {
                case KnownObjectType.Account:
                    this.ID = AccountID;
                    break;
                case KnownObjectType.Contact:
                    this.ID = ContactID;
                    break;
                case KnownObjectType.Task:
                    this.ID = TaskID;
                    break;
                case KnownObjectType.Opportunity:
                    this.ID = OpportunityID;
                    break;
                case KnownObjectType.Quotation:
                    this.ID = QuotationID;
                    break;
                case KnownObjectType.Sale:
                    this.ID = SaleID;
                    break;
                case KnownObjectType.Activity:
                    this.ID = ActivityID;
                    break;
                case KnownObjectType.Dashboard:
                    this.ID = DashboardID;
                    break;

                // The attribute's KnownObjectType constructor lets this exception reach its own
                // caller.
                default:
                    throw new NotImplementedException();
            }
        }
        #endregion

        #region Compatibility Support
        /// <summary>
        /// Lets an ObjectTypeID be passed wherever a Guid is expected without calling ToID.
        /// </summary>
        public static implicit operator Guid(ObjectTypeID id)
        {
            return id.ID;
        }
        /// <summary>
        /// Accepts any Guid, Guid.Empty included, with no check.
        /// </summary>
        public static implicit operator ObjectTypeID(Guid id)
        {
            return new ObjectTypeID(id);
        }

        /// <summary>
        /// Compares the raw Guid with the wrapped one; the result matches Equals called with that
        /// Guid.
        /// </summary>
        public static Boolean operator ==(Guid id, ObjectTypeID id2)
        {
            return id == id2.ID;
        }
        public static Boolean operator !=(Guid id, ObjectTypeID id2)
        {
            return id != id2.ID;
        }
        #endregion

        public static readonly ObjectTypeID ChangeDriverId = new ObjectTypeID(new Guid("34ED335F-AA1B-441C-B528-A35CC2B04C0F"));
        public static readonly ObjectTypeID CompetitorEvaluationId = new ObjectTypeID(new Guid("427A3FF9-DC22-4098-B98A-BC8544CC37B8"));
        public static readonly ObjectTypeID ContactTabId = new ObjectTypeID(new Guid("6AE209A8-444C-49A1-B45B-BBA812DF45CB"));
        public static readonly ObjectTypeID DocumentItemId = new ObjectTypeID(new Guid("3AA751AE-6DB2-4C1C-898C-786684433E0D"));
        public static readonly ObjectTypeID GroupId = new ObjectTypeID(new Guid("F571848D-844A-4F95-9456-F8C4D8430143"));
        public static readonly ObjectTypeID ItemGroupId = new ObjectTypeID(new Guid("AB47CF85-2D27-4158-B4F1-866ABD110DA1"));
        public static readonly ObjectTypeID ItemId = new ObjectTypeID(new Guid("AA757DD6-2AF4-48E1-9E56-242A01201C7C"));
        public static readonly ObjectTypeID TermId = new ObjectTypeID(new Guid("16D685CF-B62E-4534-B69E-F6A5BB686E67"));
        public static readonly ObjectTypeID AccountTypeId = new ObjectTypeID(new Guid("45B16168-F75C-4525-B95B-D4835CAFFC52"));
        public static readonly ObjectTypeID AccountProductId = new ObjectTypeID(new Guid("9E686B17-0F7E-48FD-A85F-428B95A7B0C5"));
        public static readonly ObjectTypeID ContactTypeId = new ObjectTypeID(new Guid("B8187846-44F8-4503-9CE7-582CEA8DCBE1"));
        public static readonly ObjectTypeID ContactProductId = new ObjectTypeID(new Guid("855F5A47-F359-44FD-B040-8BCD829B27EE"));

        public static readonly ObjectTypeID CalendarID = new ObjectTypeID(new Guid("322DD3CD-A15B-4693-A18C-2FB0D10CFD32"));
        /// <summary>
        /// The only constant from this later block that the KnownObjectType constructor reads.
        /// </summary>
        public static readonly ObjectTypeID DashboardID = new ObjectTypeID(new Guid("924504AA-0DC8-4A89-9751-92CE3FA97316"));
        public static readonly ObjectTypeID CustomFieldID = new ObjectTypeID(new Guid("7681F742-F1BE-4E92-B908-CBF3B267C527"));

        public static readonly ObjectTypeID CountryID = new ObjectTypeID(new Guid("74D730EF-9907-4F8E-B9AB-E61FC63FBDBD"));
        public static readonly ObjectTypeID ProvinceID = new ObjectTypeID(new Guid("F2791781-0F0B-43FF-853F-B8ACDF068285"));

        public static readonly ObjectTypeID RELID_COORD_PHONE = new ObjectTypeID(new Guid("5FFA9CD8-A01B-4E6E-8B47-5DC25D194618"));
        public static readonly ObjectTypeID RELID_COORD_ADDRESS = new ObjectTypeID(new Guid("1E8CCD81-404E-4B17-898F-12076E6F1491"));
        public static readonly ObjectTypeID RELID_COORD_EMAIL = new ObjectTypeID(new Guid("54BA95A1-109A-49BE-A826-031BE233FC58"));

        public static readonly ObjectTypeID ContactNotes = new ObjectTypeID(new Guid("323A7818-BD88-4D2F-9E52-478A26BEF912"));
        public static readonly ObjectTypeID AccountNotes = new ObjectTypeID(new Guid("CB6DED9A-FF43-4C4F-9DBE-C06BD8B04188"));
        public static readonly ObjectTypeID OpportunityNotes = new ObjectTypeID(new Guid("F852368F-5007-409F-9882-DF064910A4E6"));

        public static readonly ObjectTypeID Coords = new ObjectTypeID(new Guid("94DF34A2-6D5F-4230-B8A1-31517D2C4FCD"));

        /// <summary>
        /// Guid parsing ignores letter case, so this lowercase text parses the same way as the
        /// uppercase forms around it.
        /// </summary>
        public static readonly ObjectTypeID TimeZoneID = new ObjectTypeID(new Guid("e0b254e4-8dd6-40e7-a336-54706dde2ea4"));
        public static readonly ObjectTypeID AccessProfileID = new ObjectTypeID(new Guid("67E644D4-0A06-4245-9100-1BABDA8E845D"));
        public static readonly ObjectTypeID AccountAttachmentID = new ObjectTypeID(new Guid("0E8B5407-8E9B-4D3A-A456-2E1D8C3F7DE7"));

        public static readonly ObjectTypeID AccountTabDataID = new ObjectTypeID(new Guid("838EC981-E54D-4B20-A952-B5F819058CEA"));
        public static readonly ObjectTypeID AccountDetailFieldID = new ObjectTypeID(new Guid("ECC608E5-8010-4BE9-BE4C-C7373FE82EF4"));
        public static readonly ObjectTypeID ObjectAttachmentID = new ObjectTypeID(new Guid("58060512-956D-4C13-A0A5-3DB27AD087DB"));

        public static readonly ObjectTypeID ContactDetailFieldID = new ObjectTypeID(new Guid("95A365CF-C4B0-4FFA-9328-7C3B6649BA15"));

        /// <summary>
        /// Each get builds a new object pairing a class with its id, and MetaDataProvider passes
        /// these to AssociateMetaData while initializing.
        /// </summary>
        public static ObjectValidationTypeInfo TypeInfoAccount
        {
            get { return new ObjectValidationTypeInfo(typeof(CAccount), AccountID); }
        }
        public static ObjectValidationTypeInfo TypeInfoContact
        {
            get { return new ObjectValidationTypeInfo(typeof(CContact), ContactID); }
        }
        /// <summary>
        /// Quotation and sale share CDocument and differ only by id, so only the id lookup can tell
        /// their tables apart.
        /// </summary>
        public static ObjectValidationTypeInfo TypeInfoQuotation
        {
            get { return new ObjectValidationTypeInfo(typeof(CDocument), QuotationID); }
        }
        public static ObjectValidationTypeInfo TypeInfoSale
        {
            get { return new ObjectValidationTypeInfo(typeof(CDocument), SaleID); }
        }
        /// <summary>
        /// Returns a new array on every call, so callers may change it freely. "New" is paired with
        /// Guid.Empty rather than with a constant, so an empty status id matches it.
        /// </summary>
        public static NameWithId[] GetKnownLeadStatusID()
        {
            return new NameWithId[]
            {
                new NameWithId("New", Guid.Empty),
                new NameWithId("Working", ObjectTypeID.LeadStatusID_Working),
                new NameWithId("Closed", ObjectTypeID.LeadStatusID_Closed),
                new NameWithId("Converted", ObjectTypeID.LeadStatusID_Converted),
            };
        }
    }
}
