' Acts as the server side of a Sync Framework database sync against SQL Server, with one sync
' adapter per table, and changes how client changes are selected, filtered and applied. A
' constructor sets the connection, builds and registers every adapter, creates the new-anchor
' command and finally applies query timeouts to all adapter commands. While changes are selected,
' OnSelectingChanges can rewrite incremental-update commands with anchors cached in the session
' parameters. While changes are applied, OnApplyingChanges clears link-table tombstones and drops
' modified client rows whose server copy is the same or newer. The ApplyChangeFailed handler
' enforces a deadline, forces writes on conflicts and traces the errors that remain.
Option Explicit On
Imports Microsoft.Synchronization
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization.Data.Server
Imports System.Data.Common
Imports System.Globalization
Imports System.Reflection
Imports System.Data.SqlClient
Imports WellaBex.CommonData.MetaData.Tables
Imports System.Text

''' <summary>
''' Every adapter is held both in its own field and in the inherited SyncAdapters collection; the
''' overridden hooks below look adapters up in the collection by table name.
''' </summary>
Public Class ClarityDataCacheServerSyncProvider
    Inherits DbServerSyncProvider

    ''' <summary>
    ''' Backing fields for the adapter properties below. InitializeSyncAdapters fills each one and
    ''' registers the same instance in SyncAdapters, so until a constructor has run they are all
    ''' Nothing.
    ''' </summary>
    Private _deletedObjectsSyncAdapter As DeletedObjectsSyncAdapter
    Private _userTeamsSyncAdapter As UserTeamsSyncAdapter
    Private _usersSyncAdapter As UsersSyncAdapter
    Private _productsSyncAdapter As ProductsSyncAdapter
    Private _activityTypesSyncAdapter As ActivityTypesSyncAdapter
    Private _accountTypesSyncAdapter As AccountTypesSyncAdapter
    Private _accountsSyncAdapter As AccountsSyncAdapter
    Private _branchesSyncAdapter As BranchesSyncAdapter
    Private _accountProductsSyncAdapter As AccountProductsSyncAdapter
    Private _accountDetailFieldsSyncAdapter As AccountDetailFieldsSyncAdapter
    Private _accountOptionFieldsSyncAdapter As AccountOptionFieldsSyncAdapter
    Private _contactTypesSyncAdapter As ContactTypesSyncAdapter
    Private _contactProductsSyncAdapter As ContactProductsSyncAdapter
    Private _contactsSyncAdapter As ContactsSyncAdapter
    Private _contactDetailFieldsSyncAdapter As ContactDetailFieldsSyncAdapter
    Private _contactOptionFieldsSyncAdapter As ContactOptionFieldsSyncAdapter
    Private _opportunityDetailFieldsSyncAdapter As OpportunityDetailFieldsSyncAdapter
    Private _opportunityOptionFieldsSyncAdapter As OpportunityOptionFieldsSyncAdapter
    Private _decisionRolesSyncAdapter As DecisionRolesSyncAdapter
    Private _salesStagesSyncAdapter As SalesStagesSyncAdapter
    Private _processTypesSyncAdapter As ProcessTypesSyncAdapter
    Private _leadSourcesSyncAdapter As LeadSourcesSyncAdapter
    Private _industriesSyncAdapter As IndustriesSyncAdapter
    Private _ownershipSyncAdapter As OwnershipSyncAdapter
    Private _groupsSyncAdapter As GroupsSyncAdapter
    Private _actionPlanTypesSyncAdapter As ActionPlanTypesSyncAdapter
    Private _actionPlanTypeActivitiesSyncAdapter As ActionPlanTypeActivitiesSyncAdapter
    Private _accountNotesSyncAdapter As AccountNotesSyncAdapter
    Private _accountGroupsSyncAdapter As AccountGroupsSyncAdapter
    Private _accountOptionDataSyncAdapter As AccountOptionDataSyncAdapter
    Private _accountDetailDataSyncAdapter As AccountDetailDataSyncAdapter
    Private _accountAccountTypesSyncAdapter As AccountAccountTypesSyncAdapter
    Private _accountAccountProductsSyncAdapter As AccountAccountProductsSyncAdapter
    Private _contactNotesSyncAdapter As ContactNotesSyncAdapter
    Private _contactDetailDataSyncAdapter As ContactDetailDataSyncAdapter
    Private _contactOptionDataSyncAdapter As ContactOptionDataSyncAdapter
    Private _contactContactTypesSyncAdapter As ContactContactTypesSyncAdapter
    Private _contactContactProductsSyncAdapter As ContactContactProductsSyncAdapter
    Private _attachmentsSyncAdapter As AttachmentsSyncAdapter
    Private _opportunitiesSyncAdapter As OpportunitiesSyncAdapter
    Private _opportunityNotesSyncAdapter As OpportunityNotesSyncAdapter
    Private _opportunityDetailDataSyncAdapter As OpportunityDetailDataSyncAdapter
    Private _opportunityOptionDataSyncAdapter As OpportunityOptionDataSyncAdapter
    Private _decisionTeamMembersSyncAdapter As DecisionTeamMembersSyncAdapter
    Private _competitorEvaluationSyncAdapter As CompetitorEvaluationSyncAdapter
    Private _decisionCriteriaSyncAdapter As DecisionCriteriaSyncAdapter
    Private _changeDriversSyncAdapter As ChangeDriversSyncAdapter
    Private _processesSyncAdapter As ProcessesSyncAdapter
    Private _actionPlansSyncAdapter As ActionPlansSyncAdapter
    Private _actionPlanTasksSyncAdapter As ActionPlanTasksSyncAdapter
    Private _accountTabsSyncAdapter As AccountTabsSyncAdapter
    Private _contactTabsSyncAdapter As ContactTabsSyncAdapter
    Private _opportunityTabsSyncAdapter As OpportunityTabsSyncAdapter
    Private _accountTabsDataSyncAdapter As AccountTabsDataSyncAdapter
    Private _contactTabsDataSyncAdapter As ContactTabsDataSyncAdapter
    Private _opportunityTabsDataSyncAdapter As OpportunityTabsDataSyncAdapter
    Private _termsSyncAdapter As TermsSyncAdapter
    Private _itemGroupsSyncAdapter As ItemGroupsSyncAdapter
    Private _itemsSyncAdapter As ItemsSyncAdapter
    Private _quotationsSyncAdapter As QuotationsSyncAdapter
    Private _quotationItemsSyncAdapter As QuotationItemsSyncAdapter
    Private _quotationDetailFieldsSyncAdapter As QuotationDetailFieldsSyncAdapter
    Private _quotationDetailDataSyncAdapter As QuotationDetailDataSyncAdapter
    Private _accountAttachmentsSyncAdapter As AccountAttachmentsSyncAdapter
    Private _userDefinedFieldsSyncAdapter As UserDefinedFieldsSyncAdapter
    Private _opportunityAttachmentsSyncAdapter As OpportunityAttachmentsSyncAdapter
    Private _tasksSyncAdapter As TasksSyncAdapter
    Private _activitiesSyncAdapter As ActivitiesSyncAdapter
    Private _ownersSyncAdapter As OwnersSyncAdapter
    Private _objectAttachmentsSyncAdapter As ObjectAttachmentsSyncAdapter
    Private _coordsSyncAdapter As CoordsSyncAdapter
    Private _relationshipsSyncAdapter As RelationshipsSyncAdapter
    Private _relationshipTypesSyncAdapter As RelationshipTypesSyncAdapter
    Private _documentItemsSyncAdapter As DocumentItemsSyncAdapter
    Private _objectDetailDataSyncAdapter As ObjectDetailDataSyncAdapter
    Private _userTemplatesSyncAdapter As UserTemplatesSyncAdapter
    Private _objectDetailFieldsSyncAdapter As ObjectDetailFieldsSyncAdapter
    Private _optionsSyncAdapter As OptionsSyncAdapter
    Private _ordersSyncAdapter As OrdersSyncAdapter
    Private _saleRegionsSyncAdapter As SaleRegionsSyncAdapter
    Private _namedObjectsSyncAdapter As NamedObjectsSyncAdapter
    Private _objectTypesSyncAdapter As ObjectTypesSyncAdapter
    Private _objectPermissionsSyncAdapter As ObjectPermissionsSyncAdapter
    Private _objectFeaturesSyncAdapter As ObjectFeaturesSyncAdapter
    Private _documentCoordsSyncAdapter As DocumentCoordsSyncAdapter
    Private _geoLocationSyncAdapter As GeoLocationSyncAdapter
    Private _campaignElementsSyncAdapter As CampaignElementsSyncAdapter
    Private _campaignsSyncAdapter As CampaignsSyncAdapter
    Private _casesSyncAdapter As CasesSyncAdapter
    Private _leadsSyncAdapter As LeadsSyncAdapter
    Private _itemPricesSyncAdapter As ItemPricesSyncAdapter
    'private local variable to hold property value
    Private _ClockSkew As TimeSpan = TimeSpan.FromMinutes(15)
    ''' <summary>
    ''' Only defers to the base class; the handling of failed changes is in the ApplyChangeFailed
    ''' event handler further down.
    ''' </summary>
    Protected Overrides Sub OnApplyChangeFailed(value As ApplyChangeFailedEventArgs)
        MyBase.OnApplyChangeFailed(value)
    End Sub

    ''' <summary>
    ''' Builds a provider on its own new SqlConnection made from the connection string. The order
    ''' matters: adapters must be registered before OnInitialized walks SyncAdapters to set
    ''' timeouts, or no command would get one. Unlike the three-argument constructor, this one
    ''' leaves the anchor command and the ObjectAttachments insert unchanged.
    ''' </summary>
    Public Sub New(connectionString As String)
        InitializeConnection(connectionString)
        InitializeSyncAdapters()
        InitializeNewAnchorCommand()
        OnInitialized()
    End Sub

    ''' <summary>
    ''' These properties expose the instances created in InitializeSyncAdapters. A setter swaps only
    ''' the backing field; the adapter already added to SyncAdapters stays registered, so code that
    ''' looks adapters up by table name keeps using the original one.
    ''' </summary>
    Public Property DeletedObjectsSyncAdapter() As DeletedObjectsSyncAdapter
        Get
            Return _deletedObjectsSyncAdapter
        End Get
        Set(value As DeletedObjectsSyncAdapter)
            _deletedObjectsSyncAdapter = value
        End Set
    End Property

    Public Property UserTeamsSyncAdapter() As UserTeamsSyncAdapter
        Get
            Return _userTeamsSyncAdapter
        End Get
        Set(value As UserTeamsSyncAdapter)
            _userTeamsSyncAdapter = value
        End Set
    End Property

    Public Property UsersSyncAdapter() As UsersSyncAdapter
        Get
            Return _usersSyncAdapter
        End Get
        Set(value As UsersSyncAdapter)
            _usersSyncAdapter = value
        End Set
    End Property

    Public Property ProductsSyncAdapter() As ProductsSyncAdapter
        Get
            Return _productsSyncAdapter
        End Get
        Set(value As ProductsSyncAdapter)
            _productsSyncAdapter = value
        End Set
    End Property

    Public Property ActivityTypesSyncAdapter() As ActivityTypesSyncAdapter
        Get
            Return _activityTypesSyncAdapter
        End Get
        Set(value As ActivityTypesSyncAdapter)
            _activityTypesSyncAdapter = value
        End Set
    End Property

    Public Property AccountTypesSyncAdapter() As AccountTypesSyncAdapter
        Get
            Return _accountTypesSyncAdapter
        End Get
        Set(value As AccountTypesSyncAdapter)
            _accountTypesSyncAdapter = value
        End Set
    End Property

    Public Property AccountsSyncAdapter() As AccountsSyncAdapter
        Get
            Return _accountsSyncAdapter
        End Get
        Set(value As AccountsSyncAdapter)
            _accountsSyncAdapter = value
        End Set
    End Property

    Public Property BranchesSyncAdapter() As BranchesSyncAdapter
        Get
            Return _branchesSyncAdapter
        End Get
        Set(value As BranchesSyncAdapter)
            _branchesSyncAdapter = value
        End Set
    End Property

    Public Property AccountProductsSyncAdapter() As AccountProductsSyncAdapter
        Get
            Return _accountProductsSyncAdapter
        End Get
        Set(value As AccountProductsSyncAdapter)
            _accountProductsSyncAdapter = value
        End Set
    End Property

    Public Property AccountDetailFieldsSyncAdapter() As AccountDetailFieldsSyncAdapter
        Get
            Return _accountDetailFieldsSyncAdapter
        End Get
        Set(value As AccountDetailFieldsSyncAdapter)
            _accountDetailFieldsSyncAdapter = value
        End Set
    End Property

    Public Property AccountOptionFieldsSyncAdapter() As AccountOptionFieldsSyncAdapter
        Get
            Return _accountOptionFieldsSyncAdapter
        End Get
        Set(value As AccountOptionFieldsSyncAdapter)
            _accountOptionFieldsSyncAdapter = value
        End Set
    End Property

    Public Property ContactTypesSyncAdapter() As ContactTypesSyncAdapter
        Get
            Return _contactTypesSyncAdapter
        End Get
        Set(value As ContactTypesSyncAdapter)
            _contactTypesSyncAdapter = value
        End Set
    End Property

    Public Property ContactProductsSyncAdapter() As ContactProductsSyncAdapter
        Get
            Return _contactProductsSyncAdapter
        End Get
        Set(value As ContactProductsSyncAdapter)
            _contactProductsSyncAdapter = value
        End Set
    End Property

    Public Property ContactsSyncAdapter() As ContactsSyncAdapter
        Get
            Return _contactsSyncAdapter
        End Get
        Set(value As ContactsSyncAdapter)
            _contactsSyncAdapter = value
        End Set
    End Property

    Public Property ContactDetailFieldsSyncAdapter() As ContactDetailFieldsSyncAdapter
        Get
            Return _contactDetailFieldsSyncAdapter
        End Get
        Set(value As ContactDetailFieldsSyncAdapter)
            _contactDetailFieldsSyncAdapter = value
        End Set
    End Property

    Public Property ContactOptionFieldsSyncAdapter() As ContactOptionFieldsSyncAdapter
        Get
            Return _contactOptionFieldsSyncAdapter
        End Get
        Set(value As ContactOptionFieldsSyncAdapter)
            _contactOptionFieldsSyncAdapter = value
        End Set
    End Property

    Public Property OpportunityDetailFieldsSyncAdapter() As OpportunityDetailFieldsSyncAdapter
        Get
            Return _opportunityDetailFieldsSyncAdapter
        End Get
        Set(value As OpportunityDetailFieldsSyncAdapter)
            _opportunityDetailFieldsSyncAdapter = value
        End Set
    End Property

    Public Property OpportunityOptionFieldsSyncAdapter() As OpportunityOptionFieldsSyncAdapter
        Get
            Return _opportunityOptionFieldsSyncAdapter
        End Get
        Set(value As OpportunityOptionFieldsSyncAdapter)
            _opportunityOptionFieldsSyncAdapter = value
        End Set
    End Property

    Public Property DecisionRolesSyncAdapter() As DecisionRolesSyncAdapter
        Get
            Return _decisionRolesSyncAdapter
        End Get
        Set(value As DecisionRolesSyncAdapter)
            _decisionRolesSyncAdapter = value
        End Set
    End Property

    Public Property SalesStagesSyncAdapter() As SalesStagesSyncAdapter
        Get
            Return _salesStagesSyncAdapter
        End Get
        Set(value As SalesStagesSyncAdapter)
            _salesStagesSyncAdapter = value
        End Set
    End Property

    Public Property ProcessTypesSyncAdapter() As ProcessTypesSyncAdapter
        Get
            Return _processTypesSyncAdapter
        End Get
        Set(value As ProcessTypesSyncAdapter)
            _processTypesSyncAdapter = value
        End Set
    End Property

    Public Property LeadSourcesSyncAdapter() As LeadSourcesSyncAdapter
        Get
            Return _leadSourcesSyncAdapter
        End Get
        Set(value As LeadSourcesSyncAdapter)
            _leadSourcesSyncAdapter = value
        End Set
    End Property

    Public Property IndustriesSyncAdapter() As IndustriesSyncAdapter
        Get
            Return _industriesSyncAdapter
        End Get
        Set(value As IndustriesSyncAdapter)
            _industriesSyncAdapter = value
        End Set
    End Property

    Public Property OwnershipSyncAdapter() As OwnershipSyncAdapter
        Get
            Return _ownershipSyncAdapter
        End Get
        Set(value As OwnershipSyncAdapter)
            _ownershipSyncAdapter = value
        End Set
    End Property

    Public Property GroupsSyncAdapter() As GroupsSyncAdapter
        Get
            Return _groupsSyncAdapter
        End Get
        Set(value As GroupsSyncAdapter)
            _groupsSyncAdapter = value
        End Set
    End Property

    Public Property ActionPlanTypesSyncAdapter() As ActionPlanTypesSyncAdapter
        Get
            Return _actionPlanTypesSyncAdapter
        End Get
        Set(value As ActionPlanTypesSyncAdapter)
            _actionPlanTypesSyncAdapter = value
        End Set
    End Property

    Public Property ActionPlanTypeActivitiesSyncAdapter() As ActionPlanTypeActivitiesSyncAdapter
        Get
            Return _actionPlanTypeActivitiesSyncAdapter
        End Get
        Set(value As ActionPlanTypeActivitiesSyncAdapter)
            _actionPlanTypeActivitiesSyncAdapter = value
        End Set
    End Property

    Public Property AccountNotesSyncAdapter() As AccountNotesSyncAdapter
        Get
            Return _accountNotesSyncAdapter
        End Get
        Set(value As AccountNotesSyncAdapter)
            _accountNotesSyncAdapter = value
        End Set
    End Property

    Public Property AccountGroupsSyncAdapter() As AccountGroupsSyncAdapter
        Get
            Return _accountGroupsSyncAdapter
        End Get
        Set(value As AccountGroupsSyncAdapter)
            _accountGroupsSyncAdapter = value
        End Set
    End Property

    Public Property AccountOptionDataSyncAdapter() As AccountOptionDataSyncAdapter
        Get
            Return _accountOptionDataSyncAdapter
        End Get
        Set(value As AccountOptionDataSyncAdapter)
            _accountOptionDataSyncAdapter = value
        End Set
    End Property

    Public Property AccountDetailDataSyncAdapter() As AccountDetailDataSyncAdapter
        Get
            Return _accountDetailDataSyncAdapter
        End Get
        Set(value As AccountDetailDataSyncAdapter)
            _accountDetailDataSyncAdapter = value
        End Set
    End Property

    Public Property AccountAccountTypesSyncAdapter() As AccountAccountTypesSyncAdapter
        Get
            Return _accountAccountTypesSyncAdapter
        End Get
        Set(value As AccountAccountTypesSyncAdapter)
            _accountAccountTypesSyncAdapter = value
        End Set
    End Property

    Public Property AccountAccountProductsSyncAdapter() As AccountAccountProductsSyncAdapter
        Get
            Return _accountAccountProductsSyncAdapter
        End Get
        Set(value As AccountAccountProductsSyncAdapter)
            _accountAccountProductsSyncAdapter = value
        End Set
    End Property

    Public Property ContactNotesSyncAdapter() As ContactNotesSyncAdapter
        Get
            Return _contactNotesSyncAdapter
        End Get
        Set(value As ContactNotesSyncAdapter)
            _contactNotesSyncAdapter = value
        End Set
    End Property

    Public Property ContactDetailDataSyncAdapter() As ContactDetailDataSyncAdapter
        Get
            Return _contactDetailDataSyncAdapter
        End Get
        Set(value As ContactDetailDataSyncAdapter)
            _contactDetailDataSyncAdapter = value
        End Set
    End Property

    Public Property ContactOptionDataSyncAdapter() As ContactOptionDataSyncAdapter
        Get
            Return _contactOptionDataSyncAdapter
        End Get
        Set(value As ContactOptionDataSyncAdapter)
            _contactOptionDataSyncAdapter = value
        End Set
    End Property

    Public Property ContactContactTypesSyncAdapter() As ContactContactTypesSyncAdapter
        Get
            Return _contactContactTypesSyncAdapter
        End Get
        Set(value As ContactContactTypesSyncAdapter)
            _contactContactTypesSyncAdapter = value
        End Set
    End Property

    Public Property ContactContactProductsSyncAdapter() As ContactContactProductsSyncAdapter
        Get
            Return _contactContactProductsSyncAdapter
        End Get
        Set(value As ContactContactProductsSyncAdapter)
            _contactContactProductsSyncAdapter = value
        End Set
    End Property

    Public Property AttachmentsSyncAdapter() As AttachmentsSyncAdapter
        Get
            Return _attachmentsSyncAdapter
        End Get
        Set(value As AttachmentsSyncAdapter)
            _attachmentsSyncAdapter = value
        End Set
    End Property

    Public Property OpportunitiesSyncAdapter() As OpportunitiesSyncAdapter
        Get
            Return _opportunitiesSyncAdapter
        End Get
        Set(value As OpportunitiesSyncAdapter)
            _opportunitiesSyncAdapter = value
        End Set
    End Property

    Public Property OpportunityNotesSyncAdapter() As OpportunityNotesSyncAdapter
        Get
            Return _opportunityNotesSyncAdapter
        End Get
        Set(value As OpportunityNotesSyncAdapter)
            _opportunityNotesSyncAdapter = value
        End Set
    End Property

    Public Property OpportunityDetailDataSyncAdapter() As OpportunityDetailDataSyncAdapter
        Get
            Return _opportunityDetailDataSyncAdapter
        End Get
        Set(value As OpportunityDetailDataSyncAdapter)
            _opportunityDetailDataSyncAdapter = value
        End Set
    End Property

    Public Property OpportunityOptionDataSyncAdapter() As OpportunityOptionDataSyncAdapter
        Get
            Return _opportunityOptionDataSyncAdapter
        End Get
        Set(value As OpportunityOptionDataSyncAdapter)
            _opportunityOptionDataSyncAdapter = value
        End Set
    End Property

    Public Property DecisionTeamMembersSyncAdapter() As DecisionTeamMembersSyncAdapter
        Get
            Return _decisionTeamMembersSyncAdapter
        End Get
        Set(value As DecisionTeamMembersSyncAdapter)
            _decisionTeamMembersSyncAdapter = value
        End Set
    End Property

    Public Property CompetitorEvaluationSyncAdapter() As CompetitorEvaluationSyncAdapter
        Get
            Return _competitorEvaluationSyncAdapter
        End Get
        Set(value As CompetitorEvaluationSyncAdapter)
            _competitorEvaluationSyncAdapter = value
        End Set
    End Property

    Public Property DecisionCriteriaSyncAdapter() As DecisionCriteriaSyncAdapter
        Get
            Return _decisionCriteriaSyncAdapter
        End Get
        Set(value As DecisionCriteriaSyncAdapter)
            _decisionCriteriaSyncAdapter = value
        End Set
    End Property

    Public Property ChangeDriversSyncAdapter() As ChangeDriversSyncAdapter
        Get
            Return _changeDriversSyncAdapter
        End Get
        Set(value As ChangeDriversSyncAdapter)
            _changeDriversSyncAdapter = value
        End Set
    End Property

    Public Property ProcessesSyncAdapter() As ProcessesSyncAdapter
        Get
            Return _processesSyncAdapter
        End Get
        Set(value As ProcessesSyncAdapter)
            _processesSyncAdapter = value
        End Set
    End Property

    Public Property ActionPlansSyncAdapter() As ActionPlansSyncAdapter
        Get
            Return _actionPlansSyncAdapter
        End Get
        Set(value As ActionPlansSyncAdapter)
            _actionPlansSyncAdapter = value
        End Set
    End Property

    Public Property ActionPlanTasksSyncAdapter() As ActionPlanTasksSyncAdapter
        Get
            Return _actionPlanTasksSyncAdapter
        End Get
        Set(value As ActionPlanTasksSyncAdapter)
            _actionPlanTasksSyncAdapter = value
        End Set
    End Property

    Public Property AccountTabsSyncAdapter() As AccountTabsSyncAdapter
        Get
            Return _accountTabsSyncAdapter
        End Get
        Set(value As AccountTabsSyncAdapter)
            _accountTabsSyncAdapter = value
        End Set
    End Property

    Public Property ContactTabsSyncAdapter() As ContactTabsSyncAdapter
        Get
            Return _contactTabsSyncAdapter
        End Get
        Set(value As ContactTabsSyncAdapter)
            _contactTabsSyncAdapter = value
        End Set
    End Property

    Public Property OpportunityTabsSyncAdapter() As OpportunityTabsSyncAdapter
        Get
            Return _opportunityTabsSyncAdapter
        End Get
        Set(value As OpportunityTabsSyncAdapter)
            _opportunityTabsSyncAdapter = value
        End Set
    End Property

    Public Property AccountTabsDataSyncAdapter() As AccountTabsDataSyncAdapter
        Get
            Return _accountTabsDataSyncAdapter
        End Get
        Set(value As AccountTabsDataSyncAdapter)
            _accountTabsDataSyncAdapter = value
        End Set
    End Property

    Public Property ContactTabsDataSyncAdapter() As ContactTabsDataSyncAdapter
        Get
            Return _contactTabsDataSyncAdapter
        End Get
        Set(value As ContactTabsDataSyncAdapter)
            _contactTabsDataSyncAdapter = value
        End Set
    End Property

    Public Property OpportunityTabsDataSyncAdapter() As OpportunityTabsDataSyncAdapter
        Get
            Return _opportunityTabsDataSyncAdapter
        End Get
        Set(value As OpportunityTabsDataSyncAdapter)
            _opportunityTabsDataSyncAdapter = value
        End Set
    End Property

    Public Property TermsSyncAdapter() As TermsSyncAdapter
        Get
            Return _termsSyncAdapter
        End Get
        Set(value As TermsSyncAdapter)
            _termsSyncAdapter = value
        End Set
    End Property

    Public Property ItemGroupsSyncAdapter() As ItemGroupsSyncAdapter
        Get
            Return _itemGroupsSyncAdapter
        End Get
        Set(value As ItemGroupsSyncAdapter)
            _itemGroupsSyncAdapter = value
        End Set
    End Property

    Public Property ItemsSyncAdapter() As ItemsSyncAdapter
        Get
            Return _itemsSyncAdapter
        End Get
        Set(value As ItemsSyncAdapter)
            _itemsSyncAdapter = value
        End Set
    End Property

    Public Property QuotationsSyncAdapter() As QuotationsSyncAdapter
        Get
            Return _quotationsSyncAdapter
        End Get
        Set(value As QuotationsSyncAdapter)
            _quotationsSyncAdapter = value
        End Set
    End Property

    Public Property QuotationItemsSyncAdapter() As QuotationItemsSyncAdapter
        Get
            Return _quotationItemsSyncAdapter
        End Get
        Set(value As QuotationItemsSyncAdapter)
            _quotationItemsSyncAdapter = value
        End Set
    End Property

    Public Property QuotationDetailFieldsSyncAdapter() As QuotationDetailFieldsSyncAdapter
        Get
            Return _quotationDetailFieldsSyncAdapter
        End Get
        Set(value As QuotationDetailFieldsSyncAdapter)
            _quotationDetailFieldsSyncAdapter = value
        End Set
    End Property

    Public Property QuotationDetailDataSyncAdapter() As QuotationDetailDataSyncAdapter
        Get
            Return _quotationDetailDataSyncAdapter
        End Get
        Set(value As QuotationDetailDataSyncAdapter)
            _quotationDetailDataSyncAdapter = value
        End Set
    End Property

    Public Property AccountAttachmentsSyncAdapter() As AccountAttachmentsSyncAdapter
        Get
            Return _accountAttachmentsSyncAdapter
        End Get
        Set(value As AccountAttachmentsSyncAdapter)
            _accountAttachmentsSyncAdapter = value
        End Set
    End Property

    Public Property UserDefinedFieldsSyncAdapter() As UserDefinedFieldsSyncAdapter
        Get
            Return _userDefinedFieldsSyncAdapter
        End Get
        Set(value As UserDefinedFieldsSyncAdapter)
            _userDefinedFieldsSyncAdapter = value
        End Set
    End Property

    Public Property OpportunityAttachmentsSyncAdapter() As OpportunityAttachmentsSyncAdapter
        Get
            Return _opportunityAttachmentsSyncAdapter
        End Get
        Set(value As OpportunityAttachmentsSyncAdapter)
            _opportunityAttachmentsSyncAdapter = value
        End Set
    End Property

    Public Property TasksSyncAdapter() As TasksSyncAdapter
        Get
            Return _tasksSyncAdapter
        End Get
        Set(value As TasksSyncAdapter)
            _tasksSyncAdapter = value
        End Set
    End Property

    Public Property ActivitiesSyncAdapter() As ActivitiesSyncAdapter
        Get
            Return _activitiesSyncAdapter
        End Get
        Set(value As ActivitiesSyncAdapter)
            _activitiesSyncAdapter = value
        End Set
    End Property

    Public Property OwnersSyncAdapter() As OwnersSyncAdapter
        Get
            Return _ownersSyncAdapter
        End Get
        Set(value As OwnersSyncAdapter)
            _ownersSyncAdapter = value
        End Set
    End Property

    Public Property ObjectAttachmentsSyncAdapter() As ObjectAttachmentsSyncAdapter
        Get
            Return _objectAttachmentsSyncAdapter
        End Get
        Set(value As ObjectAttachmentsSyncAdapter)
            _objectAttachmentsSyncAdapter = value
        End Set
    End Property

    Public Property CoordsSyncAdapter() As CoordsSyncAdapter
        Get
            Return _coordsSyncAdapter
        End Get
        Set(value As CoordsSyncAdapter)
            _coordsSyncAdapter = value
        End Set
    End Property

    Public Property RelationshipsSyncAdapter() As RelationshipsSyncAdapter
        Get
            Return _relationshipsSyncAdapter
        End Get
        Set(value As RelationshipsSyncAdapter)
            _relationshipsSyncAdapter = value
        End Set
    End Property

    Public Property RelationshipTypesSyncAdapter() As RelationshipTypesSyncAdapter
        Get
            Return _relationshipTypesSyncAdapter
        End Get
        Set(value As RelationshipTypesSyncAdapter)
            _relationshipTypesSyncAdapter = value
        End Set
    End Property

    Public Property DocumentItemsSyncAdapter() As DocumentItemsSyncAdapter
        Get
            Return _documentItemsSyncAdapter
        End Get
        Set(value As DocumentItemsSyncAdapter)
            _documentItemsSyncAdapter = value
        End Set
    End Property

    Public Property ObjectDetailDataSyncAdapter() As ObjectDetailDataSyncAdapter
        Get
            Return _objectDetailDataSyncAdapter
        End Get
        Set(value As ObjectDetailDataSyncAdapter)
            _objectDetailDataSyncAdapter = value
        End Set
    End Property

    Public Property UserTemplatesSyncAdapter() As UserTemplatesSyncAdapter
        Get
            Return _userTemplatesSyncAdapter
        End Get
        Set(value As UserTemplatesSyncAdapter)
            _userTemplatesSyncAdapter = value
        End Set
    End Property

    Public Property ObjectDetailFieldsSyncAdapter() As ObjectDetailFieldsSyncAdapter
        Get
            Return _objectDetailFieldsSyncAdapter
        End Get
        Set(value As ObjectDetailFieldsSyncAdapter)
            _objectDetailFieldsSyncAdapter = value
        End Set
    End Property

    Public Property OptionsSyncAdapter() As OptionsSyncAdapter
        Get
            Return _optionsSyncAdapter
        End Get
        Set(value As OptionsSyncAdapter)
            _optionsSyncAdapter = value
        End Set
    End Property

    Public Property OrdersSyncAdapter() As OrdersSyncAdapter
        Get
            Return _ordersSyncAdapter
        End Get
        Set(value As OrdersSyncAdapter)
            _ordersSyncAdapter = value
        End Set
    End Property

    Public Property SaleRegionsSyncAdapter() As SaleRegionsSyncAdapter
        Get
            Return _saleRegionsSyncAdapter
        End Get
        Set(value As SaleRegionsSyncAdapter)
            _saleRegionsSyncAdapter = value
        End Set
    End Property

    Public Property NamedObjectsSyncAdapter() As NamedObjectsSyncAdapter
        Get
            Return _namedObjectsSyncAdapter
        End Get
        Set(value As NamedObjectsSyncAdapter)
            _namedObjectsSyncAdapter = value
        End Set
    End Property

    Public Property ItemPricesSyncAdapter() As ItemPricesSyncAdapter
        Get
            Return _itemPricesSyncAdapter
        End Get
        Set(value As ItemPricesSyncAdapter)
            _itemPricesSyncAdapter = value
        End Set
    End Property

    Public Property ObjectTypesSyncAdapter() As ObjectTypesSyncAdapter
        Get
            Return _objectTypesSyncAdapter
        End Get
        Set(value As ObjectTypesSyncAdapter)
            _objectTypesSyncAdapter = value
        End Set
    End Property

    Public Property ObjectPermissionsSyncAdapter() As ObjectPermissionsSyncAdapter
        Get
            Return _objectPermissionsSyncAdapter
        End Get
        Set(value As ObjectPermissionsSyncAdapter)
            _objectPermissionsSyncAdapter = value
        End Set
    End Property

    Public Property ObjectFeaturesSyncAdapter() As ObjectFeaturesSyncAdapter
        Get
            Return _objectFeaturesSyncAdapter
        End Get
        Set(value As ObjectFeaturesSyncAdapter)
            _objectFeaturesSyncAdapter = value
        End Set
    End Property

    Public Property DocumentCoordsSyncAdapter() As DocumentCoordsSyncAdapter
        Get
            Return _documentCoordsSyncAdapter
        End Get
        Set(value As DocumentCoordsSyncAdapter)
            _documentCoordsSyncAdapter = value
        End Set
    End Property

    Public Property GeoLocationSyncAdapter() As GeoLocationSyncAdapter
        Get
            Return _geoLocationSyncAdapter
        End Get
        Set(value As GeoLocationSyncAdapter)
            _geoLocationSyncAdapter = value
        End Set
    End Property

    Public Property CampaignElementsSyncAdapter() As CampaignElementsSyncAdapter
        Get
            Return _campaignElementsSyncAdapter
        End Get
        Set(value As CampaignElementsSyncAdapter)
            _campaignElementsSyncAdapter = value
        End Set
    End Property

    Public Property CampaignsSyncAdapter() As CampaignsSyncAdapter
        Get
            Return _campaignsSyncAdapter
        End Get
        Set(value As CampaignsSyncAdapter)
            _campaignsSyncAdapter = value
        End Set
    End Property

    Public Property CasesSyncAdapter() As CasesSyncAdapter
        Get
            Return _casesSyncAdapter
        End Get
        Set(value As CasesSyncAdapter)
            _casesSyncAdapter = value
        End Set
    End Property

    Public Property LeadsSyncAdapter() As LeadsSyncAdapter
        Get
            Return _leadsSyncAdapter
        End Get
        Set(value As LeadsSyncAdapter)
            _leadsSyncAdapter = value
        End Set
    End Property

    ''' <summary>
    ''' Only constructs the connection; nothing here opens it.
    ''' </summary>
    Private Sub InitializeConnection(connectionString As String)
        Connection = New SqlConnection(connectionString)
    End Sub

    ''' <summary>
    ''' Creates each table adapter, stores it in its field and appends it to SyncAdapters in exactly
    ''' this sequence, so the collection's order is the order written here. The deleted-objects
    ''' adapter comes first and the field-definition adapters come before the data tables. Every
    ''' table name that PrepareGroupMetadata keeps, and that OnSelectingChanges and
    ''' OnApplyingChanges look up, must belong to an adapter added here.
    ''' </summary>
    Private Sub InitializeSyncAdapters()
        _deletedObjectsSyncAdapter = New DeletedObjectsSyncAdapter()
        SyncAdapters.Add(_deletedObjectsSyncAdapter)
        _accountDetailFieldsSyncAdapter = New AccountDetailFieldsSyncAdapter()
        SyncAdapters.Add(_accountDetailFieldsSyncAdapter)
        _contactDetailFieldsSyncAdapter = New ContactDetailFieldsSyncAdapter()
        SyncAdapters.Add(_contactDetailFieldsSyncAdapter)
        _opportunityDetailFieldsSyncAdapter = New OpportunityDetailFieldsSyncAdapter()
        SyncAdapters.Add(_opportunityDetailFieldsSyncAdapter)
        _quotationDetailFieldsSyncAdapter = New QuotationDetailFieldsSyncAdapter()
        SyncAdapters.Add(_quotationDetailFieldsSyncAdapter)
        _objectDetailFieldsSyncAdapter = New ObjectDetailFieldsSyncAdapter()
        SyncAdapters.Add(_objectDetailFieldsSyncAdapter)
        _userTeamsSyncAdapter = New UserTeamsSyncAdapter()
        SyncAdapters.Add(_userTeamsSyncAdapter)
        _usersSyncAdapter = New UsersSyncAdapter()
        SyncAdapters.Add(_usersSyncAdapter)
        _productsSyncAdapter = New ProductsSyncAdapter()
        SyncAdapters.Add(_productsSyncAdapter)
        _activityTypesSyncAdapter = New ActivityTypesSyncAdapter()
        SyncAdapters.Add(_activityTypesSyncAdapter)
        _accountTypesSyncAdapter = New AccountTypesSyncAdapter()
        SyncAdapters.Add(_accountTypesSyncAdapter)
        _accountsSyncAdapter = New AccountsSyncAdapter()
        SyncAdapters.Add(_accountsSyncAdapter)
        _branchesSyncAdapter = New BranchesSyncAdapter()
        SyncAdapters.Add(_branchesSyncAdapter)
        _accountProductsSyncAdapter = New AccountProductsSyncAdapter()
        SyncAdapters.Add(_accountProductsSyncAdapter)
        _accountOptionFieldsSyncAdapter = New AccountOptionFieldsSyncAdapter()
        SyncAdapters.Add(_accountOptionFieldsSyncAdapter)
        _contactTypesSyncAdapter = New ContactTypesSyncAdapter()
        SyncAdapters.Add(_contactTypesSyncAdapter)
        _contactProductsSyncAdapter = New ContactProductsSyncAdapter()
        SyncAdapters.Add(_contactProductsSyncAdapter)
        _contactsSyncAdapter = New ContactsSyncAdapter()
        SyncAdapters.Add(_contactsSyncAdapter)
        _contactOptionFieldsSyncAdapter = New ContactOptionFieldsSyncAdapter()
        SyncAdapters.Add(_contactOptionFieldsSyncAdapter)
        _opportunityOptionFieldsSyncAdapter = New OpportunityOptionFieldsSyncAdapter()
        SyncAdapters.Add(_opportunityOptionFieldsSyncAdapter)
        _decisionRolesSyncAdapter = New DecisionRolesSyncAdapter()
        SyncAdapters.Add(_decisionRolesSyncAdapter)
        _salesStagesSyncAdapter = New SalesStagesSyncAdapter()
        SyncAdapters.Add(_salesStagesSyncAdapter)
        _processTypesSyncAdapter = New ProcessTypesSyncAdapter()
        SyncAdapters.Add(_processTypesSyncAdapter)
        _leadSourcesSyncAdapter = New LeadSourcesSyncAdapter()
        SyncAdapters.Add(_leadSourcesSyncAdapter)
        _industriesSyncAdapter = New IndustriesSyncAdapter()
        SyncAdapters.Add(_industriesSyncAdapter)
        _ownershipSyncAdapter = New OwnershipSyncAdapter()
        SyncAdapters.Add(_ownershipSyncAdapter)
        _groupsSyncAdapter = New GroupsSyncAdapter()
        SyncAdapters.Add(_groupsSyncAdapter)
        _actionPlanTypesSyncAdapter = New ActionPlanTypesSyncAdapter()
        SyncAdapters.Add(_actionPlanTypesSyncAdapter)
        _actionPlanTypeActivitiesSyncAdapter = New ActionPlanTypeActivitiesSyncAdapter()
        SyncAdapters.Add(_actionPlanTypeActivitiesSyncAdapter)
        _accountNotesSyncAdapter = New AccountNotesSyncAdapter()
        SyncAdapters.Add(_accountNotesSyncAdapter)
        _accountGroupsSyncAdapter = New AccountGroupsSyncAdapter()
        SyncAdapters.Add(_accountGroupsSyncAdapter)
        _accountOptionDataSyncAdapter = New AccountOptionDataSyncAdapter()
        SyncAdapters.Add(_accountOptionDataSyncAdapter)
        _accountDetailDataSyncAdapter = New AccountDetailDataSyncAdapter()
        SyncAdapters.Add(_accountDetailDataSyncAdapter)
        _accountAccountTypesSyncAdapter = New AccountAccountTypesSyncAdapter()
        SyncAdapters.Add(_accountAccountTypesSyncAdapter)
        _accountAccountProductsSyncAdapter = New AccountAccountProductsSyncAdapter()
        SyncAdapters.Add(_accountAccountProductsSyncAdapter)
        _contactNotesSyncAdapter = New ContactNotesSyncAdapter()
        SyncAdapters.Add(_contactNotesSyncAdapter)
        _contactDetailDataSyncAdapter = New ContactDetailDataSyncAdapter()
        SyncAdapters.Add(_contactDetailDataSyncAdapter)
        _contactOptionDataSyncAdapter = New ContactOptionDataSyncAdapter()
        SyncAdapters.Add(_contactOptionDataSyncAdapter)
        _contactContactTypesSyncAdapter = New ContactContactTypesSyncAdapter()
        SyncAdapters.Add(_contactContactTypesSyncAdapter)
        _contactContactProductsSyncAdapter = New ContactContactProductsSyncAdapter()
        SyncAdapters.Add(_contactContactProductsSyncAdapter)
        _attachmentsSyncAdapter = New AttachmentsSyncAdapter()
        SyncAdapters.Add(_attachmentsSyncAdapter)
        _opportunitiesSyncAdapter = New OpportunitiesSyncAdapter()
        SyncAdapters.Add(_opportunitiesSyncAdapter)
        _opportunityNotesSyncAdapter = New OpportunityNotesSyncAdapter()
        SyncAdapters.Add(_opportunityNotesSyncAdapter)
        _opportunityDetailDataSyncAdapter = New OpportunityDetailDataSyncAdapter()
        SyncAdapters.Add(_opportunityDetailDataSyncAdapter)
        _opportunityOptionDataSyncAdapter = New OpportunityOptionDataSyncAdapter()
        SyncAdapters.Add(_opportunityOptionDataSyncAdapter)
        _decisionTeamMembersSyncAdapter = New DecisionTeamMembersSyncAdapter()
        SyncAdapters.Add(_decisionTeamMembersSyncAdapter)
        _competitorEvaluationSyncAdapter = New CompetitorEvaluationSyncAdapter()
        SyncAdapters.Add(_competitorEvaluationSyncAdapter)
        _decisionCriteriaSyncAdapter = New DecisionCriteriaSyncAdapter()
        SyncAdapters.Add(_decisionCriteriaSyncAdapter)
        _changeDriversSyncAdapter = New ChangeDriversSyncAdapter()
        SyncAdapters.Add(_changeDriversSyncAdapter)
        _processesSyncAdapter = New ProcessesSyncAdapter()
        SyncAdapters.Add(_processesSyncAdapter)
        _actionPlansSyncAdapter = New ActionPlansSyncAdapter()
        SyncAdapters.Add(_actionPlansSyncAdapter)
        _actionPlanTasksSyncAdapter = New ActionPlanTasksSyncAdapter()
        SyncAdapters.Add(_actionPlanTasksSyncAdapter)
        _accountTabsSyncAdapter = New AccountTabsSyncAdapter()
        SyncAdapters.Add(_accountTabsSyncAdapter)
        _contactTabsSyncAdapter = New ContactTabsSyncAdapter()
        SyncAdapters.Add(_contactTabsSyncAdapter)
        _opportunityTabsSyncAdapter = New OpportunityTabsSyncAdapter()
        SyncAdapters.Add(_opportunityTabsSyncAdapter)
        _accountTabsDataSyncAdapter = New AccountTabsDataSyncAdapter()
        SyncAdapters.Add(_accountTabsDataSyncAdapter)
        _contactTabsDataSyncAdapter = New ContactTabsDataSyncAdapter()
        SyncAdapters.Add(_contactTabsDataSyncAdapter)
        _opportunityTabsDataSyncAdapter = New OpportunityTabsDataSyncAdapter()
        SyncAdapters.Add(_opportunityTabsDataSyncAdapter)
        _termsSyncAdapter = New TermsSyncAdapter()
        SyncAdapters.Add(_termsSyncAdapter)
        _itemGroupsSyncAdapter = New ItemGroupsSyncAdapter()
        SyncAdapters.Add(_itemGroupsSyncAdapter)
        _itemsSyncAdapter = New ItemsSyncAdapter()
        SyncAdapters.Add(_itemsSyncAdapter)
        _quotationsSyncAdapter = New QuotationsSyncAdapter()
        SyncAdapters.Add(_quotationsSyncAdapter)
        _quotationItemsSyncAdapter = New QuotationItemsSyncAdapter()
        SyncAdapters.Add(_quotationItemsSyncAdapter)
        _quotationDetailDataSyncAdapter = New QuotationDetailDataSyncAdapter()
        SyncAdapters.Add(_quotationDetailDataSyncAdapter)
        _accountAttachmentsSyncAdapter = New AccountAttachmentsSyncAdapter()
        SyncAdapters.Add(_accountAttachmentsSyncAdapter)
        _userDefinedFieldsSyncAdapter = New UserDefinedFieldsSyncAdapter()
        SyncAdapters.Add(_userDefinedFieldsSyncAdapter)
        _opportunityAttachmentsSyncAdapter = New OpportunityAttachmentsSyncAdapter()
        SyncAdapters.Add(_opportunityAttachmentsSyncAdapter)
        _tasksSyncAdapter = New TasksSyncAdapter()
        SyncAdapters.Add(_tasksSyncAdapter)
        _activitiesSyncAdapter = New ActivitiesSyncAdapter()
        SyncAdapters.Add(_activitiesSyncAdapter)
        _ownersSyncAdapter = New OwnersSyncAdapter()
        SyncAdapters.Add(_ownersSyncAdapter)
        _objectAttachmentsSyncAdapter = New ObjectAttachmentsSyncAdapter()
        SyncAdapters.Add(_objectAttachmentsSyncAdapter)
        _coordsSyncAdapter = New CoordsSyncAdapter()
        SyncAdapters.Add(_coordsSyncAdapter)
        _relationshipsSyncAdapter = New RelationshipsSyncAdapter()
        SyncAdapters.Add(_relationshipsSyncAdapter)
        _relationshipTypesSyncAdapter = New RelationshipTypesSyncAdapter()
        SyncAdapters.Add(_relationshipTypesSyncAdapter)
        _documentItemsSyncAdapter = New DocumentItemsSyncAdapter()
        SyncAdapters.Add(_documentItemsSyncAdapter)
        _userTemplatesSyncAdapter = New UserTemplatesSyncAdapter()
        SyncAdapters.Add(_userTemplatesSyncAdapter)
        _objectDetailDataSyncAdapter = New ObjectDetailDataSyncAdapter()
        SyncAdapters.Add(_objectDetailDataSyncAdapter)
        _optionsSyncAdapter = New OptionsSyncAdapter()
        SyncAdapters.Add(_optionsSyncAdapter)
        _ordersSyncAdapter = New OrdersSyncAdapter()
        SyncAdapters.Add(_ordersSyncAdapter)
        _saleRegionsSyncAdapter = New SaleRegionsSyncAdapter()
        SyncAdapters.Add(_saleRegionsSyncAdapter)
        _namedObjectsSyncAdapter = New NamedObjectsSyncAdapter()
        SyncAdapters.Add(_namedObjectsSyncAdapter)
        _objectTypesSyncAdapter = New ObjectTypesSyncAdapter()
        SyncAdapters.Add(_objectTypesSyncAdapter)
        _objectPermissionsSyncAdapter = New ObjectPermissionsSyncAdapter()
        SyncAdapters.Add(_objectPermissionsSyncAdapter)
        _objectFeaturesSyncAdapter = New ObjectFeaturesSyncAdapter()
        SyncAdapters.Add(_objectFeaturesSyncAdapter)
        _documentCoordsSyncAdapter = New DocumentCoordsSyncAdapter()
        SyncAdapters.Add(_documentCoordsSyncAdapter)
        _geoLocationSyncAdapter = New GeoLocationSyncAdapter()
        SyncAdapters.Add(_geoLocationSyncAdapter)
        _campaignElementsSyncAdapter = New CampaignElementsSyncAdapter()
        SyncAdapters.Add(_campaignElementsSyncAdapter)
        _campaignsSyncAdapter = New CampaignsSyncAdapter()
        SyncAdapters.Add(_campaignsSyncAdapter)
        _casesSyncAdapter = New CasesSyncAdapter()
        SyncAdapters.Add(_casesSyncAdapter)
        _leadsSyncAdapter = New LeadsSyncAdapter()
        SyncAdapters.Add(_leadsSyncAdapter)
        _itemPricesSyncAdapter = New ItemPricesSyncAdapter()
        SyncAdapters.Add(_itemPricesSyncAdapter)
    End Sub

    ''' <summary>
    ''' Creates the command that yields the new received anchor. Its output parameter receives the
    ''' server's current UTC time as a DateTime, so anchors here are timestamps. The three-argument
    ''' constructor later edits this same CommandText to shift the time back, which is why the
    ''' literal GETUTCDATE() text must stay intact.
    ''' </summary>
    Private Sub InitializeNewAnchorCommand()
        SelectNewAnchorCommand = New SqlCommand()
        SelectNewAnchorCommand.CommandText =
            "Select @sync_new_received_anchor = GETUTCDATE()"
        SelectNewAnchorCommand.CommandType = CommandType.Text
        Dim newAnchorParameter As New SqlParameter("@sync_new_received_anchor", SqlDbType.DateTime)
        newAnchorParameter.Direction = ParameterDirection.Output
        SelectNewAnchorCommand.Parameters.Add(newAnchorParameter)
    End Sub
    ''' <summary>
    ''' Shared across every instance in the process. The first provider built with the
    ''' three-argument constructor sets it to True, and only that instance writes the initialization
    ''' trace lines.
    ''' </summary>
    Private Shared firstInstance As Boolean = False
    Private Shared ReadOnly KeyRetryOnConflict As New [Object]()

    ''' <summary>
    ''' Tolerance for clock differences between client and server, 15 minutes by default.
    ''' DetectClientMustWrite adds one day to it, so with the default a server edit date must be at
    ''' least one day and fifteen minutes later than the client's before the client row is skipped.
    ''' </summary>
    Public Property ClockSkew() As TimeSpan
        Get
            Return _ClockSkew
        End Get
        Set(value As TimeSpan)
            _ClockSkew = value
        End Set
    End Property

    ''' <summary>
    ''' Uses a caller-supplied connection. StartInitialization rejects Nothing before anything is
    ''' registered, and timeouts are applied afterwards as in the other constructors.
    ''' </summary>
    Public Sub New(connection As SqlConnection)
        StartInitialization(connection)

        OnInitialized()

    End Sub

    ''' <summary>
    ''' Trims and adjusts the inputs of an upload in two steps. First, table metadata for any table
    ''' without a registered adapter is dropped. Second, for tables registered through
    ''' RegisterAdapterNoInserts, every Added row in the dataset is turned into a Modified one, so
    ''' it is applied as an update instead of an insert.
    ''' </summary>
    Public Sub PrepareGroupMetadata(syncGroupMetadata As SyncGroupMetadata, useDataSet As DataSet)
        ' The loop runs over a ToArray snapshot, which is what allows entries to be removed from
        ' TablesMetadata inside it.
        For Each tbl In syncGroupMetadata.TablesMetadata.ToArray
            If Not SyncAdapters.Contains(tbl.TableName) Then
                syncGroupMetadata.TablesMetadata.Remove(tbl)
            End If
        Next
        ' A Nothing dataset skips the row conversion and only the metadata trimming takes effect.
        If Not useDataSet Is Nothing Then
            For Each tblDs As DataTable In useDataSet.Tables
                If True = IsNoInserts(tblDs.TableName) Then
                    For Each dr As DataRow In tblDs.Rows
                        If dr.RowState = DataRowState.Added Then
                            ' AcceptChanges makes the row Unchanged and SetModified then marks it
                            ' Modified. For example, a new row in a no-inserts table named Users
                            ' leaves here as Modified with its current values as both original and
                            ' current.
                            dr.AcceptChanges()
                            dr.SetModified()
                        End If
                    Next
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Names of tables whose added rows PrepareGroupMetadata converts into updates. Lookups ignore
    ''' case, so registering Users also matches users.
    ''' </summary>
    Private ReadOnly hashNoInserts As New HashSet(Of String)(StringComparer.InvariantCultureIgnoreCase)

    Public Function IsNoInserts(tableName As String) As Boolean
        Return hashNoInserts.Contains(tableName)
    End Function
    ''' <summary>
    ''' Registering the same name twice has no further effect, because HashSet.Add just returns
    ''' False for a name already present.
    ''' </summary>
    Public Sub RegisterAdapterNoInserts(tableName As String)
        hashNoInserts.Add(tableName)
    End Sub
    ''' <summary>
    ''' When True, DetectClientMustWrite first compares LastEditDate values and can skip a row
    ''' without looking at its other columns. When False, every modified row that exists on the
    ''' server goes straight to the column-by-column comparison.
    ''' </summary>
    Public CompareEditDateOnUpdates As Boolean = True

    ''' <summary>
    ''' Per-key sets of row ids already granted by AllowRetryOnce. This class only ever adds to
    ''' them, so a given id is granted once per key for the lifetime of the provider.
    ''' </summary>
    Private ReadOnly dictRetryHashes As New Dictionary(Of Object, HashSet(Of Guid))

    ''' <summary>
    ''' Controls whether OnApplyingChanges includes Ext_ columns in its server lookup and reads from
    ''' the table's _ExtWithCore counterpart.
    ''' </summary>
    Private _EnableExtFields As Boolean
    Public Property EnableExtFields As Boolean
        Get
            Return _EnableExtFields
        End Get
        Set(value As Boolean)
            _EnableExtFields = value
        End Set
    End Property


    ''' <summary>
    ''' Shared by the two connection-based constructors. It throws before touching any state if the
    ''' connection is Nothing, then registers adapters and the anchor command. It does not apply
    ''' timeouts, so each caller must still end with OnInitialized.
    ''' </summary>
    Private Sub StartInitialization(connection As SqlConnection)
        If connection Is Nothing Then
            Throw New ArgumentNullException("connection")
        End If
        Me.Connection = connection
        InitializeSyncAdapters()
        InitializeNewAnchorCommand()
    End Sub
    Protected Overrides Sub OnChangesSelected(value As ChangesSelectedEventArgs)

        MyBase.OnChangesSelected(value)
    End Sub
    ''' <summary>
    ''' easy string format
    ''' </summary>
    Public Shared Function Format(mask As String, ParamArray parameters As [Object]()) As String
        ' Formats with the invariant culture, so text built here, such as the minutes offset
        ' placed into the anchor query, does not depend on the thread's current culture.
        Return String.Format(CultureInfo.InvariantCulture, mask, parameters)
    End Function


    ''' <summary>
    ''' Builds a provider for a caller-supplied connection with three extra adjustments. A positive
    ''' setMinutesBack rewrites the anchor query so the new anchor lies that many minutes in the
    ''' past; zero or a negative value leaves it at the current UTC time. The ObjectAttachments
    ''' insert is wrapped so it does nothing for an attachment id that already exists. When
    ''' setUncommittedTransactionLevel is True, the isolation level is changed on the connection at
    ''' once.
    ''' </summary>
    Public Sub New(connection As SqlConnection, setUncommittedTransactionLevel As Boolean, setMinutesBack As Integer)
        StartInitialization(connection)
        Dim isFirst As Boolean = False
        ' Only the first instance through this constructor sees firstInstance as False, so the
        ' trace lines below are written once per process rather than once per provider.
        If Not firstInstance Then
            firstInstance = True
            isFirst = True
        End If
        If isFirst Then
            Trace.TraceInformation("First initialization of ClarityDataCacheServerSyncProvider")
        End If
        If setMinutesBack > 0 Then
            If isFirst Then
                Trace.TraceInformation("setMinutesBack {0}", setMinutesBack)
            End If
            ' For example, setMinutesBack = 5 turns the text into Select @sync_new_received_anchor
            ' = dateadd(n,-5, GETUTCDATE()), where n is the minutes datepart, so the anchor
            ' becomes five minutes earlier than the server's current UTC time.
            SelectNewAnchorCommand.CommandText = SelectNewAnchorCommand.CommandText.Replace("GETUTCDATE()", Format("dateadd(n,-{0}, GETUTCDATE())", setMinutesBack))
        End If
        ' Prefixes the existing insert so that, when a row with the same AttachmentID is already
        ' present, the batch only sets @sync_row_count to 1 and skips the insert. This has to run
        ' after StartInitialization, because the adapter and its InsertCommand must exist. It also
        ' has to run before OnInitialized, which sets the timeouts last.
        ObjectAttachmentsSyncAdapter.InsertCommand.CommandText = "IF EXISTS (Select [AttachmentID] From dbo.ObjectAttachments Where [AttachmentID]=@AttachmentID) begin set @sync_row_count=1 end else begin " + ObjectAttachmentsSyncAdapter.InsertCommand.CommandText + " end"
        If setUncommittedTransactionLevel Then
            If isFirst Then
                Trace.TraceInformation("SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED")
            End If
            ' Runs during construction, so the connection passed in has to be open already.
            RunSetUncommittedTransactionLevel()
        End If
        If isFirst Then
            Trace.TraceInformation("First initialization of ClarityDataCacheServerSyncProvider ENDED")
        End If
        OnInitialized()

    End Sub

    ''' <summary>
    ''' Executes SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED on the provider's connection. In
    ''' SQL Server this setting lasts for the connection's session, so later reads on that
    ''' connection can see uncommitted data. ExecuteNonQuery needs an open connection, and this
    ''' method does not open one.
    ''' </summary>
    Public Sub RunSetUncommittedTransactionLevel()
        Using cmd = Connection.CreateCommand
            cmd.CommandText = "SET TRANSACTION ISOLATION LEVEL READ UNCOMMITTED"
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    ''' <summary>
    ''' Applies SyncUtility.ServerQueryTimeout to the six change commands of every registered
    ''' adapter. It must run after all adapters are added and after any command text edits. Commands
    ''' created later, such as those in the hooks below, call SetTimeout themselves.
    ''' </summary>
    Private Sub OnInitialized()
        Dim syncAdapter1 As SyncAdapter
        For Each syncAdapter1 In SyncAdapters
            SetTimeout(syncAdapter1.DeleteCommand)
            SetTimeout(syncAdapter1.UpdateCommand)
            SetTimeout(syncAdapter1.InsertCommand)
            SetTimeout(syncAdapter1.SelectIncrementalDeletesCommand)
            SetTimeout(syncAdapter1.SelectIncrementalInsertsCommand)
            SetTimeout(syncAdapter1.SelectIncrementalUpdatesCommand)
        Next
    End Sub

    ''' <summary>
    ''' Keeps the command's own default timeout when the configured value is zero or negative, and
    ''' ignores commands an adapter does not define.
    ''' </summary>
    Private Shared Sub SetTimeout(cmd As IDbCommand)
        If cmd IsNot Nothing AndAlso SyncUtility.ServerQueryTimeout > 0 Then
            cmd.CommandTimeout = SyncUtility.ServerQueryTimeout
        End If
    End Sub
    ''' <summary>
    ''' Off by default. When set, OnSelectingChanges rewrites the anchor placeholders in
    ''' incremental-update commands with values cached for the session.
    ''' </summary>
    Public Property InjectAdditionalAnchorsOnSelectUpdate As Boolean

    ''' <summary>
    ''' Typed view over a SyncSession's SyncParameters that prefixes every key, so values cached by
    ''' this provider do not collide with ordinary parameters such as FirstSync. With the prefix
    ''' Anchors_, the key for table Accounts is Anchors_Accounts.
    ''' </summary>
    Private Class SessionStateHolder(Of T)
        Private ReadOnly session As SyncSession
        Private ReadOnly _prefix As String
        Public Sub New(s As SyncSession, prefix As String)
            session = s
            _prefix = prefix
        End Sub

        Private Function GetKey(key As String) As String
            Return _prefix + key
        End Function

        Public Function ContainsKey(key As String) As Boolean
            Return session.SyncParameters.Contains(GetKey(key))
        End Function

        Public Function GetValue(key As String) As T
            ' The stored value comes back as Object and is converted with CType, so it must be the
            ' same T that Add stored.
            Return CType(session.SyncParameters(GetKey(key)).Value, T)
        End Function

        Public Sub Add(key As String, value As T)
            session.SyncParameters.Add(GetKey(key), value)
        End Sub
    End Class


    Protected Overrides Sub OnSelectingChanges(value As SelectingChangesEventArgs)
        If InjectAdditionalAnchorsOnSelectUpdate Then

            ' cache anchors that were sent during the first (non incremental) sync
            ' to the client. On subsequent sync session, these tables should be
            ' selected *and updated* using the max anchor that was present at the
            ' the first sync session. This should keep the updates range consistent
            ' and not progressively reducing. That is, if for n tables the max
            ' anchor at the first session was 1000, at the second session
            ' the tables that require a filtered select-update command 
            ' would be less bound at 1000 while the rest of the tables would be
            ' bound by the current sessions upper anchor, for example at 1020.
            ' Timeouts'd be caused by the over extended range of the select-filtered 
            ' update command.

            Dim firstSync As Boolean = False
            ' Stays -1 until an anchor is known; any negative value later triggers a query for the
            ' current maximum.
            Dim maxCurrentAnchor As Integer = -1

            ' FirstSync is read from the session parameters; when it is absent the session is
            ' treated as incremental.
            If value.Session.SyncParameters.Contains("FirstSync") Then
                firstSync = CBool(value.Session.SyncParameters("FirstSync").Value)
            End If


            Dim mainAnchor As Integer?
            ' The group's MaxAnchor is the upper bound of this session when it can be turned into
            ' an integer. A conversion failure is ignored and maxCurrentAnchor stays -1, so the
            ' database is asked instead.
            If value.GroupMetadata.MaxAnchor IsNot Nothing Then
                Try
                    mainAnchor = SyncUtility.GetIntFromAnchor(value.GroupMetadata.MaxAnchor)
                    maxCurrentAnchor = mainAnchor.GetValueOrDefault(-1)
                Catch
                End Try
            End If

            ' Cached anchors live in the session parameters as pairs whose Key is the upper bound
            ' and whose Value is the lower bound the client last received.
            Dim cache = New SessionStateHolder(Of KeyValuePair(Of Integer, Integer))(
                value.Session, "Anchors_")


            For Each tableMeta In value.GroupMetadata.TablesMetadata
                ' getting the tsync_original_received_anchor parameter from the 
                ' cache or adding it if it's missing
                Dim tableName = tableMeta.TableName
                ' Looks the adapter up by table name. Only update commands whose text still
                ' contains one of the anchor placeholder names are rewritten; other tables keep
                ' the session's normal anchors. Once every @-prefixed occurrence has been
                ' replaced, the names are gone from the text, so a later call on the same adapter
                ' skips it here.
                Dim updatable As IDbCommand = SyncAdapters(tableName).SelectIncrementalUpdatesCommand
                If updatable Is Nothing OrElse
                   (Not updatable.CommandText.Contains("tsync_max_current_anchor") AndAlso
                    Not updatable.CommandText.Contains("tsync_original_received_anchor")) Then
                    Continue For
                End If

                Dim anchors As KeyValuePair(Of Integer, Integer)
                ' The first time a table needs anchors in a session, the pair is computed and
                ' stored; later calls for the same table in the same session reuse the stored
                ' pair.
                If Not cache.ContainsKey(tableName) Then
                    If maxCurrentAnchor = -1 OrElse maxCurrentAnchor < 0 Then
                        ' The query shares the session's transaction and timeout. Its result
                        ' replaces -1 for the rest of this loop, so it is issued once per call as
                        ' long as it returns a non-negative number.
                        Using cmdMax = value.Connection.CreateCommand()
                            cmdMax.Transaction = value.Transaction
                            SetTimeout(cmdMax)
                            cmdMax.CommandText = "Select dbo.GetUserSessionSerNumMax()"
                            maxCurrentAnchor = Convert.ToInt32(cmdMax.ExecuteScalar())
                        End Using
                    End If
                    Dim lastAnchor As Integer
                    ' A first sync starts from 0, so the whole range up to the upper bound is
                    ' covered. Otherwise the table's own last received anchor is the lower bound,
                    ' and GetValueOrDefault yields 0 when the conversion gives no value.
                    If firstSync Then
                        lastAnchor = 0
                    Else
                        mainAnchor = SyncUtility.GetIntFromAnchor(tableMeta.LastReceivedAnchor)
                        lastAnchor = mainAnchor.GetValueOrDefault
                    End If
                    ' Example: MaxAnchor converts to 1020 and the table last received 1000 on an
                    ' incremental sync, so the pair is (1020, 1000); on a first sync it would be
                    ' (1020, 0).
                    anchors = New KeyValuePair(Of Integer, Integer)(
                        maxCurrentAnchor, lastAnchor)
                    cache.Add(tableName, anchors)
                Else
                    anchors = cache.GetValue(tableName)
                End If
                ' The placeholders are replaced by literal numbers in the command text, so with
                ' the pair above @tsync_original_received_anchor becomes 1000 and
                ' @tsync_max_current_anchor becomes 1020.
                EnsureParameter(updatable, "@tsync_original_received_anchor", anchors.Value)
                EnsureParameter(updatable, "@tsync_max_current_anchor", anchors.Key)
            Next

        End If
        MyBase.OnSelectingChanges(value)
    End Sub
    ''' <summary>
    ''' Puts the value's ToString text in place of every occurrence of the parameter name, so the
    ''' command carries a literal rather than a bound parameter. The change stays on that command
    ''' object for later sessions.
    ''' </summary>
    Private Shared Sub EnsureParameter(cmdUpdate As IDbCommand, parameterName As String, parameterValue As [Object])
        cmdUpdate.CommandText = cmdUpdate.CommandText.Replace(parameterName, parameterValue.ToString())
    End Sub
    Public Overrides Function GetChanges(groupMetadata As SyncGroupMetadata, syncSession As SyncSession) As SyncContext
        Return MyBase.GetChanges(groupMetadata, syncSession)
    End Function
    ''' <summary>
    ''' Compares a client row with the server copy column by column as strings and returns True when
    ''' any compared value differs. The dict argument picks the mode. With Nothing, columns are
    ''' matched by name and the scan stops at the first difference. With an empty dictionary,
    ''' columns are matched by name, each match is recorded in the dictionary and every column is
    ''' scanned. With a filled dictionary, its mappings are used and the scan stops at the first
    ''' difference.
    ''' </summary>
    Private Shared Function DetectChange(clientRow As DataRow, _
                                         serverRow As DataRow, _
                                         dict As Dictionary(Of DataColumn, DataColumn), _
                                         excludeColumns As DataColumn()) As Boolean
        ' Decided once at entry. The call that fills an empty dictionary therefore finishes in
        ' filling mode, and the next call with the same dictionary uses the mappings.
        Dim noDict As Boolean = dict IsNot Nothing AndAlso dict.Count = 0
        Dim mustWrite As Boolean = False
        For Each clientColumn As DataColumn In clientRow.Table.Columns


            Dim colName = clientColumn.ColumnName

            ' Excluded columns, the two date columns below and columns the server table lacks are
            ' left out of the comparison, so differences in them never cause a write.
            If excludeColumns IsNot Nothing AndAlso excludeColumns.Contains(clientColumn) Then
                Continue For
            End If

            If colName = "CreationDate" OrElse _
               colName = "LastEditDate" Then
                Continue For
            End If
            Dim serverColumn As DataColumn
            If dict Is Nothing OrElse noDict Then
                If serverRow.Table.Columns.Contains(colName) Then
                    serverColumn = serverRow.Table.Columns(colName)
                Else
                    serverColumn = Nothing
                End If
            Else
                If dict.ContainsKey(clientColumn) Then
                    serverColumn = dict(clientColumn)
                Else
                    serverColumn = Nothing
                End If
            End If

            If serverColumn Is Nothing Then
                Continue For
            End If
            ' Recording every matched pair is why filling mode cannot stop early: the dictionary
            ' must cover all columns for the rows that follow.
            If noDict Then
                dict.Add(clientColumn, serverColumn)
            End If
            Dim clientValue As String
            ' Null and empty both become an empty string, so a client null against a server empty
            ' string counts as no change.
            If clientRow.IsNull(clientColumn) Then
                clientValue = ""
            Else
                ' Values go through ToString, so a Date or Decimal is compared by its text,
                ' formatted the same way on both sides.
                clientValue = clientRow(clientColumn).ToString()
            End If
            Dim serverValue As String
            If serverRow.IsNull(serverColumn) Then
                serverValue = ""
            Else
                serverValue = serverRow(serverColumn).ToString()
            End If

            If serverValue <> clientValue Then
                mustWrite = True
                If Not noDict Then
                    'stop at first change
                    Exit For
                End If
            End If

        Next
        Return mustWrite
    End Function
    ''' <summary>
    ''' Decides from LastEditDate alone whether a client row may still need writing. It returns
    ''' False when the server's date minus maxOffset is at or after the client's date, and True when
    ''' the server date is null or earlier than that bound. It returns Nothing when the client date
    ''' is null or there is no server row, leaving the decision to the caller.
    ''' </summary>
    Private Shared Function DetectClientMustWriteByEditDate( _
        clientRow As DataRow, _
        serverRow As DataRow, _
        maxOffset As TimeSpan, _
        ByRef clientEditDate As DataColumn, _
        ByRef serverEditDate As DataColumn) As Boolean?

        ' The ByRef column arguments act as a cache across the rows of one table: the LastEditDate
        ' columns are looked up only on the first call, and the caller passes them back in.
        If clientEditDate Is Nothing Then
            clientEditDate = clientRow.Table.Columns("LastEditDate")
        End If
        If Not clientRow.IsNull(clientEditDate) Then
            Dim clientDate As Date = CDate(clientRow(clientEditDate))
            If Not serverRow Is Nothing Then
                If serverEditDate Is Nothing Then
                    serverEditDate = serverRow.Table.Columns("LastEditDate")
                End If
                If Not serverRow.IsNull(serverEditDate) Then
                    Dim serverDate As Date = CDate(serverRow(serverEditDate))
                    ' With an offset of one day fifteen minutes, a server date of 10:00 the next
                    ' day and a client date of 09:00 give 09:45 against 09:00, so False. A client
                    ' date of 10:00 gives True.
                    If serverDate.Subtract(maxOffset) >= clientDate Then
                        Return False
                    Else
                        Return True
                    End If
                Else
                    Return True
                End If
            End If
        End If
        Return Nothing

    End Function
    ''' <summary>
    ''' Combines both checks. When CompareEditDateOnUpdates is on and the edit dates show the server
    ''' copy to be at least ClockSkew plus one day newer, the row is skipped without a column
    ''' comparison. In every other case DetectChange decides, including an undecided date check,
    ''' which GetValueOrDefault(True) treats as True.
    ''' </summary>
    Private Function DetectClientMustWrite( _
        clientRow As DataRow, _
       serverRow As DataRow, _
       ByRef clientEditColumn As DataColumn, _
       ByRef serverEditColumn As DataColumn, _
       dict As Dictionary(Of DataColumn, DataColumn), _
       excludeColumns As DataColumn()) As Boolean


        If Not CompareEditDateOnUpdates OrElse _
            DetectClientMustWriteByEditDate( _
            clientRow, _
            serverRow, _
            ClockSkew.Add(TimeSpan.FromDays(1)), _
            clientEditColumn, _
            serverEditColumn).GetValueOrDefault(True) Then
            Return DetectChange(clientRow, serverRow, dict, excludeColumns)
        Else
            Return False
        End If


    End Function
    ''' <summary>
    ''' Gives the columns left out of the change comparison for a table. Only Accounts has one, its
    ''' CoreName column when present. Every other table returns Nothing, so all its columns are
    ''' compared.
    ''' </summary>
    Private Shared Function GetExcludeColumns(sourceTable As DataTable) As DataColumn()

        Select Case sourceTable.TableName
            Case "Accounts"
                If sourceTable.Columns.Contains("CoreName") Then
                    Return New DataColumn() {sourceTable.Columns("CoreName")}
                End If
        End Select

        Return Nothing

    End Function
    ''' <summary>
    ''' Lets a caller grant one retry per row id and key. The row comes from the conflict's client
    ''' change table, or from the server change table when that is missing, and its first column
    ''' must hold a Guid. The first call for an id under a key records it and returns the id. Later
    ''' calls with the same id and key return Nothing, as do conflicts without a table or with a
    ''' non-Guid first column.
    ''' </summary>
    Public Function AllowRetryOnce(e As ApplyChangeFailedEventArgs, key As Object) As Guid?
        If (key Is Nothing) Then
            Throw New ArgumentNullException("key")
        End If
        Dim dataTable As DataTable = e.Conflict.ClientChange
        If dataTable Is Nothing Then
            dataTable = e.Conflict.ServerChange
        End If
        If (dataTable Is Nothing) Then
            Return Nothing
        End If
        Dim dataRow As DataRow = dataTable.Rows(0)
        Dim o As Object = dataRow.Item(0)
        If (TypeOf o Is Guid) Then
            Dim id As Guid = DirectCast(o, Guid)
            Dim hash As HashSet(Of Guid)
            ' Each key has its own set, so the same id can be granted once under each of several
            ' keys.
            If dictRetryHashes.ContainsKey(key) Then
                hash = dictRetryHashes(key)
            Else
                hash = New HashSet(Of Guid)
                dictRetryHashes(key) = hash
            End If
            If hash.Add(id) Then
                Return id
            End If
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Enforces the deadline in TimeoutUtc. An error that is already a ClaritySyncTimeoutException
    ''' is not wrapped again. Once the deadline has passed, TimeoutUtc is cleared before throwing,
    ''' so each deadline produces a single exception and later calls return quietly until a new
    ''' deadline is set. The thrown exception carries the current error as its inner exception and
    ''' appends that error's message when there is one.
    ''' </summary>
    Public Sub RaiseTimeoutException(currentError As Exception)
        If TypeOf currentError Is ClaritySyncTimeoutException Then
            ' se già lanciata
            Exit Sub
        End If
        If TimeoutUtc.HasValue AndAlso TimeoutUtc.Value < Date.UtcNow Then
            TimeoutUtc = Nothing

            Dim message As String = "WCF synchronization went beyond time limit."

            If currentError IsNot Nothing Then
                message &= " Last error was " & currentError.Message
                Throw New ClaritySyncTimeoutException(message, currentError)
            Else
                Throw New ClaritySyncTimeoutException(message)
            End If
        End If

    End Sub
    ''' <summary>
    ''' Absolute UTC deadline set by the caller; Nothing disables the check in
    ''' RaiseTimeoutException.
    ''' </summary>
    Public TimeoutUtc As Date?
    ''' <summary>
    ''' Handles every failed change the provider reports. The deadline check comes first, so a
    ''' timeout aborts the sync even for conflicts that would otherwise be forced through. Every
    ''' conflict type except ErrorsOccurred is retried with a forced write, so the client's version
    ''' wins. Only when the action is still Continue is the error traced.
    ''' </summary>
    Private Sub ClarityDataCacheServerSyncProvider_ApplyChangeFailed(sender As Object, e As ApplyChangeFailedEventArgs) Handles Me.ApplyChangeFailed


        RaiseTimeoutException(e.Error)

        If e.Conflict.ConflictType <> ConflictType.ErrorsOccurred Then
            'force write in case of conflicts
            e.Action = ApplyAction.RetryWithForceWrite
        End If
        If (e.Action = ApplyAction.[Continue]) Then
            Try
                If Not e.TableMetadata Is Nothing Then
                    Dim msgError As String = ""
                    If Not e.Error Is Nothing Then
                        msgError = e.Error.ToString
                    End If
                    Dim errnum As Integer
                    ' Primary and foreign key violations are cleared so they are not traced. Any
                    ' other SQL error is prefixed with its number, and errors that are not SQL
                    ' errors are traced as their full text.
                    If TypeOf e.Error Is SqlException Then
                        Dim se As SqlException = CType(e.Error, SqlException)
                        errnum = se.Number
                        Select Case errnum
                            Case 2627
                                'primary key violation
                                msgError = ""
                            Case 547
                                'foreign key violation
                                msgError = ""
                            Case Else
                                msgError = Format("ErrNumber #{0}: {1}", errnum.ToString, msgError)
                        End Select
                    End If
                    If Not String.IsNullOrEmpty(msgError) Then
                        Trace.TraceError("Error occurred while applying change to {0}: {1}", e.TableMetadata.TableName, msgError)
                    End If

                End If
            Catch
                'nothing
            End Try

        End If

    End Sub

    Private Sub ClarityDataCacheServerSyncProvider_ApplyingChanges(sender As Object, e As ApplyingChangesEventArgs) Handles Me.ApplyingChanges

    End Sub
    ''' <summary>
    ''' The base implementation is called before any filtering. Each change table whose first column
    ''' is a Guid key is handled by its bare table name. The four link tables only get their
    ''' tombstones cleared. For every other table, modified rows are checked against the server in
    ''' batches, and rows with no real change, or older than the server copy, are removed from the
    ''' change set.
    ''' </summary>
    Protected Overrides Sub OnApplyingChanges(value As ApplyingChangesEventArgs)

        MyBase.OnApplyingChanges(value)

        ' on first entrance of Sync all datatables.rows have an extended property 
        'used to mark this change session

        With value
            For Each dt As DataTable In .Changes.Tables
                Try
                    ' Tables with no rows, or whose first column is not a Guid, are left exactly
                    ' as received.
                    If dt.Rows.Count > 0 AndAlso
                        dt.Columns(0).DataType Is GetType(Guid) Then
                        ' is table with identity Guid primary key

                        Dim tbl As String = dt.TableName
                        ' Strips a schema or owner prefix and then a _subobject suffix, so
                        ' dbo.AccountAccountTypes_subobject becomes AccountAccountTypes. A dot at
                        ' position 0 is kept, because pos must be greater than 0.
                        Dim pos As Integer = tbl.LastIndexOf("."c)
                        If pos > 0 Then
                            tbl = tbl.Substring(pos + 1)
                        End If
                        If tbl.EndsWith("_subobject", StringComparison.InvariantCultureIgnoreCase) Then
                            tbl = tbl.Substring(0, tbl.Length - "_subobject".Length)
                        End If

                        Try
                            'test to retrun or not
                            Dim fld1 As String = ""
                            Dim fld2 As String = ""
                            ' The link tables listed here have their two Guid columns named
                            ' explicitly. For any other table fld1 stays empty and the tombstone
                            ' step is skipped.
                            Select Case tbl.ToLower
                                Case "accountaccounttypes"
                                    fld1 = "AccountId"
                                    fld2 = "AccountTypeId"
                                Case "accountaccountproducts"
                                    fld1 = "AccountId"
                                    fld2 = "AccountProductId"
                                Case "contactcontacttypes"
                                    fld1 = "ContactId"
                                    fld2 = "ContactTypeId"
                                Case "contactcontactproducts"
                                    fld1 = "ContactId"
                                    fld2 = "ContactProductId"
                            End Select
                            If Not String.IsNullOrEmpty(fld1) AndAlso Not String.IsNullOrEmpty(fld2) Then
                                ' delete changed tuple from tombstones
                                If .Connection.State <> ConnectionState.Open Then
                                    .Connection.Open()
                                End If
                                Using icm As IDbCommand = .Connection.CreateCommand
                                    icm.Transaction = .Transaction
                                    SetTimeout(icm)

                                    ' For the AccountAccountTypes example this gives Delete from
                                    ' [AccountAccountTypes_Tombstone] where [AccountId]=@c1 and
                                    ' [AccountTypeId]=@c2. The table name comes from the change
                                    ' table and the column names from the case list above.
                                    icm.CommandText = String.Format("Delete from [{0}_Tombstone] where [{1}]=@c1 and [{2}]=@c2", tbl, _
                                                                    fld1, fld2)
                                    Dim p1 As IDbDataParameter = icm.CreateParameter
                                    p1.ParameterName = "@c1" 'column name
                                    p1.DbType = DbType.Guid

                                    Dim p2 As IDbDataParameter = icm.CreateParameter
                                    p2.ParameterName = "@c2" 'column name
                                    p2.DbType = DbType.Guid

                                    icm.Parameters.Add(p1)
                                    icm.Parameters.Add(p2)
                                    For Each r As DataRow In dt.Rows

                                        ' Deleted rows are skipped. For every other row the first
                                        ' two columns are taken as the pair in fld1, fld2 order,
                                        ' so the change table's column order must match the case
                                        ' list.
                                        If (r.RowState And DataRowState.Deleted) <> DataRowState.Deleted Then
                                            p1.Value = r.Item(0)
                                            p2.Value = r.Item(1)
                                            icm.ExecuteNonQuery()
                                        End If
                                    Next
                                    ' Leaves the Using block, which disposes the command, and
                                    ' moves on to the next table, so link tables never reach the
                                    ' modified-row check below. If anything in this step throws,
                                    ' the error is traced and execution falls through to that
                                    ' check instead.
                                    Continue For
                                End Using
                            End If
                        Catch ex As Exception
                            Trace.TraceError(ex.ToString)
                        End Try


                        ' Only Modified rows are compared with the server; inserts and deletes
                        ' pass through untouched. A queue lets the batches below take them in
                        ' order.
                        Dim rowsToCheck = New Queue(Of DataRow)(dt.Rows.Cast(Of DataRow)().Where(
                                                                    Function(x) x.RowState = DataRowState.Modified
                                                                ))
                        If rowsToCheck.Any Then

                            Try
                                ' Marks the table as processed; a failure to set the mark is
                                ' ignored and does not stop the check.
                                If Not dt.ExtendedProperties.ContainsKey("OnApplyingChangesProcessed") Then
                                    dt.ExtendedProperties.Add("OnApplyingChangesProcessed", True)
                                End If
                            Catch
                            End Try

                            Dim sbJoins As New Text.StringBuilder
                            Dim excludeLastEdit As Boolean = False

                            Dim txSelectConflicted As String
                            ' When the table has an adapter, the text of its
                            ' SelectConflictUpdatedRowsCommand decides which columns are selected:
                            ' a column is used only if its bracketed name appears there. Without
                            ' an adapter every remaining column is selected.
                            If SyncAdapters.Contains(tbl) Then
                                txSelectConflicted = SyncAdapters(tbl).SelectConflictUpdatedRowsCommand.CommandText
                            Else
                                txSelectConflicted = Nothing
                            End If

                            For Each dc As DataColumn In dt.Columns
                                If dc.ColumnName = "CreationDate" Then
                                    Continue For
                                End If
                                ' Ext_ columns are selected only when EnableExtFields is on. The
                                ' first such column sets excludeLastEdit, which switches the
                                ' source to the _ExtWithCore object and makes every later column
                                ' eligible. Columns without the Ext_ prefix are always eligible,
                                ' and CreationDate never is.
                                Dim isExt As Boolean = dc.ColumnName.StartsWith("Ext_", StringComparison.InvariantCultureIgnoreCase)
                                Dim mustOutput As Boolean = excludeLastEdit OrElse Not isExt

                                If Not mustOutput AndAlso isExt AndAlso EnableExtFields Then
                                    excludeLastEdit = True
                                    mustOutput = True
                                End If
                                If mustOutput Then
                                    ' Closing brackets are doubled, so a name like a]b becomes
                                    ' [a]]b] and stays one identifier.
                                    Dim colName As String = "[" + dc.ColumnName.Replace("]", "]]") + "]"
                                    If txSelectConflicted Is Nothing OrElse
                                       txSelectConflicted.Contains(colName) Then
                                        If sbJoins.Length > 0 Then
                                            sbJoins.Append(","c)
                                        End If

                                        sbJoins.Append(colName)
                                    End If
                                End If
                            Next

                            If sbJoins.Length > 0 Then
                                sbJoins.Insert(0, "Select ")
                                Dim fromExt = tbl
                                If excludeLastEdit Then
                                    fromExt += "_ExtWithCore"
                                End If
                                ' Example: for Accounts with an Ext_ column and EnableExtFields
                                ' on, this gives Select [Id],...,[Ext_Color] FROM
                                ' [Accounts_ExtWithCore] WHERE [Id] IN ( and the id list follows
                                ' per batch.
                                sbJoins.AppendFormat(" FROM [{0}] WHERE [{1}] IN (", fromExt.Replace("]", "]]"), dt.Columns(0).ColumnName.Replace("]", "]]"))
                                Dim exclCols = GetExcludeColumns(dt)

                                ' The scratch table and the column caches live across all batches
                                ' of this table, so the LastEditDate columns and the
                                ' client-to-server column map are resolved once and reused.
                                Using dtEx As New DataTable
                                    Dim clientEditDate As DataColumn = Nothing, serverEditDate As DataColumn = Nothing
                                    Dim serverUpdateChangeAssociation As New Dictionary(Of DataColumn, DataColumn)
                                    ' Repeats until every modified row has been checked, one batch
                                    ' per pass.
                                    Do While rowsToCheck.Count > 0
                                        Dim lst As New List(Of DataRow)
                                        Dim ids As New Text.StringBuilder
                                        ' Takes at most 100 ids per query; 250 modified rows, for
                                        ' instance, produce three queries of 100, 100 and 50 ids.
                                        ' Each id is written as a quoted literal, and the list is
                                        ' closed with a parenthesis to complete the IN clause.
                                        Do While lst.Count < 100 AndAlso rowsToCheck.Count > 0
                                            Dim dr As DataRow = rowsToCheck.Dequeue
                                            lst.Add(dr)
                                            If ids.Length > 0 Then
                                                ids.Append(","c)
                                            End If
                                            ids.Append("'"c)
                                            ids.Append(dr(0).ToString)
                                            ids.Append("'"c)
                                        Loop
                                        If ids.Length > 0 Then
                                            ids.Append(")"c)
                                            ' Only the rows are cleared. The columns created by
                                            ' the first Fill stay, which works because every batch
                                            ' runs the same column list.
                                            dtEx.Rows.Clear()
                                            Using cmd As IDbCommand = .Connection.CreateCommand
                                                cmd.Transaction = .Transaction
                                                cmd.CommandText = sbJoins.ToString + ids.ToString
                                                SetTimeout(cmd)
                                                Using da As New SqlDataAdapter(DirectCast(cmd, SqlCommand))

                                                    Try
                                                        ' A failed query leaves dtEx empty for this batch,
                                                        ' so none of its rows are found on the server and
                                                        ' all of them stay in the change set.
                                                        da.Fill(dtEx)
                                                    Catch
                                                        'do nothing

                                                    End Try
                                                End Using
                                            End Using
                                            ' Indexes the server rows by their Guid key; a
                                            ' repeated key overwrites the earlier entry.
                                            Dim exists As New Dictionary(Of Guid, DataRow)
                                            For Each dr As DataRow In dtEx.Rows
                                                exists(dr(0)) = dr
                                            Next

                                            ' Rows missing on the server are kept. A row found
                                            ' there is removed from the change table when
                                            ' DetectClientMustWrite returns False, so it is never
                                            ' applied. Removing rows from dt inside this loop
                                            ' works because the loop walks lst, not dt.Rows.
                                            For Each dr As DataRow In lst
                                                Dim id As Guid = dr(0)
                                                If exists.ContainsKey(id) Then
                                                    If Not DetectClientMustWrite(dr, exists(id), clientEditDate,
                                                                                   serverEditDate, serverUpdateChangeAssociation, exclCols) Then
                                                        dt.Rows.Remove(dr)
                                                    End If
                                                End If
                                            Next
                                        End If
                                    Loop


                                End Using

                            End If



                        End If

                    End If
                Catch ex As Exception
                    ' A failure for one table is traced and the loop moves on, so that table's
                    ' changes go ahead unfiltered or only partly filtered.
                    Trace.TraceError(ex.ToString)
                End Try
            Next

        End With

    End Sub
    Private Sub ClarityDataCacheServerSyncProvider_ChangesApplied(sender As Object, e As ChangesAppliedEventArgs) Handles Me.ChangesApplied

    End Sub

    Private Sub ClarityDataCacheServerSyncProvider_SelectingChanges(sender As Object, e As SelectingChangesEventArgs) Handles Me.SelectingChanges

    End Sub
End Class
