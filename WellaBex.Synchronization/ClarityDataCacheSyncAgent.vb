' Declares a Sync Framework offline agent that registers a fixed set of client tables and exposes
' each one through a typed property. Construction runs InitializeSyncTables, which creates one
' table object per field, points it at a single shared SyncGroup and appends it to
' Configuration.SyncTables, so the collection order follows the order of those calls. Each
' property setter swaps the registered object by removing the old one from the collection and
' appending the new one. Shared helpers build a throwaway agent to read its configuration and
' table names, report a schema number taken from the assembly version, and list five table names
' kept apart from entities. Each nested table class sets its table name and a drop-and-recreate
' creation option in its constructor, and only the deleted-objects table also sets an upload-only
' direction.
Option Strict Off
Option Explicit On
Imports Microsoft.Synchronization.Data
Imports Microsoft.Synchronization
Imports System.Configuration

''' <summary>
''' Inherits SyncAgent, so the base class's Configuration property holds the SyncConfiguration whose
''' SyncTables collection every member below reads or changes.
''' </summary>
Public Class ClarityDataCacheSyncAgent
    Inherits SyncAgent

    ''' <summary>
    ''' The one group that InitializeSyncTables assigns to every table, ItemPrices included. The
    ''' property setters never touch it, so a replacement table keeps whatever SyncGroup the caller
    ''' set on it.
    ''' </summary>
    Private _globalSyncGroup As SyncGroup
    ''' <summary>
    ''' Backing field for DeletedObjects. The object held here is the one registered in
    ''' Configuration.SyncTables, and the setter keeps the two in step by removing the old reference
    ''' before storing the new one. Every field below follows the same rule.
    ''' </summary>
    Private _deletedObjectsSyncTable As DeletedObjectsSyncTable
    Private _userTeamsSyncTable As UserTeamsSyncTable
    Private _usersSyncTable As UsersSyncTable
    Private _productsSyncTable As ProductsSyncTable
    Private _activityTypesSyncTable As ActivityTypesSyncTable
    Private _accountTypesSyncTable As AccountTypesSyncTable
    Private _accountsSyncTable As AccountsSyncTable
    Private _branchesSyncTable As BranchesSyncTable
    Private _accountProductsSyncTable As AccountProductsSyncTable
    Private _accountDetailFieldsSyncTable As AccountDetailFieldsSyncTable
    Private _accountOptionFieldsSyncTable As AccountOptionFieldsSyncTable
    Private _contactTypesSyncTable As ContactTypesSyncTable
    Private _contactProductsSyncTable As ContactProductsSyncTable
    Private _contactsSyncTable As ContactsSyncTable
    Private _contactDetailFieldsSyncTable As ContactDetailFieldsSyncTable
    Private _contactOptionFieldsSyncTable As ContactOptionFieldsSyncTable
    Private _opportunityDetailFieldsSyncTable As OpportunityDetailFieldsSyncTable
    Private _opportunityOptionFieldsSyncTable As OpportunityOptionFieldsSyncTable
    Private _decisionRolesSyncTable As DecisionRolesSyncTable
    Private _salesStagesSyncTable As SalesStagesSyncTable
    Private _processTypesSyncTable As ProcessTypesSyncTable
    Private _leadSourcesSyncTable As LeadSourcesSyncTable
    Private _industriesSyncTable As IndustriesSyncTable
    Private _ownershipSyncTable As OwnershipSyncTable
    Private _groupsSyncTable As GroupsSyncTable
    Private _actionPlanTypesSyncTable As ActionPlanTypesSyncTable
    Private _actionPlanTypeActivitiesSyncTable As ActionPlanTypeActivitiesSyncTable
    Private _accountNotesSyncTable As AccountNotesSyncTable
    Private _accountGroupsSyncTable As AccountGroupsSyncTable
    Private _accountOptionDataSyncTable As AccountOptionDataSyncTable
    Private _accountDetailDataSyncTable As AccountDetailDataSyncTable
    Private _accountAccountTypesSyncTable As AccountAccountTypesSyncTable
    Private _accountAccountProductsSyncTable As AccountAccountProductsSyncTable
    Private _contactNotesSyncTable As ContactNotesSyncTable
    Private _contactDetailDataSyncTable As ContactDetailDataSyncTable
    Private _contactOptionDataSyncTable As ContactOptionDataSyncTable
    Private _contactContactTypesSyncTable As ContactContactTypesSyncTable
    Private _contactContactProductsSyncTable As ContactContactProductsSyncTable
    Private _attachmentsSyncTable As AttachmentsSyncTable
    Private _opportunitiesSyncTable As OpportunitiesSyncTable
    Private _opportunityNotesSyncTable As OpportunityNotesSyncTable
    Private _opportunityDetailDataSyncTable As OpportunityDetailDataSyncTable
    Private _opportunityOptionDataSyncTable As OpportunityOptionDataSyncTable
    Private _decisionTeamMembersSyncTable As DecisionTeamMembersSyncTable
    Private _competitorEvaluationSyncTable As CompetitorEvaluationSyncTable
    Private _decisionCriteriaSyncTable As DecisionCriteriaSyncTable
    Private _changeDriversSyncTable As ChangeDriversSyncTable
    Private _processesSyncTable As ProcessesSyncTable
    Private _actionPlansSyncTable As ActionPlansSyncTable
    Private _actionPlanTasksSyncTable As ActionPlanTasksSyncTable
    Private _accountTabsSyncTable As AccountTabsSyncTable
    Private _contactTabsSyncTable As ContactTabsSyncTable
    Private _opportunityTabsSyncTable As OpportunityTabsSyncTable
    Private _accountTabsDataSyncTable As AccountTabsDataSyncTable
    Private _contactTabsDataSyncTable As ContactTabsDataSyncTable
    Private _opportunityTabsDataSyncTable As OpportunityTabsDataSyncTable
    Private _termsSyncTable As TermsSyncTable
    Private _itemGroupsSyncTable As ItemGroupsSyncTable
    Private _itemsSyncTable As ItemsSyncTable
    Private _quotationsSyncTable As QuotationsSyncTable
    Private _quotationItemsSyncTable As QuotationItemsSyncTable
    Private _quotationDetailFieldsSyncTable As QuotationDetailFieldsSyncTable
    Private _quotationDetailDataSyncTable As QuotationDetailDataSyncTable
    Private _accountAttachmentsSyncTable As AccountAttachmentsSyncTable
    Private _userDefinedFieldsSyncTable As UserDefinedFieldsSyncTable
    Private _opportunityAttachmentsSyncTable As OpportunityAttachmentsSyncTable
    Private _tasksSyncTable As TasksSyncTable
    Private _activitiesSyncTable As ActivitiesSyncTable
    Private _ownersSyncTable As OwnersSyncTable
    Private _objectAttachmentsSyncTable As ObjectAttachmentsSyncTable
    Private _coordsSyncTable As CoordsSyncTable
    Private _relationshipsSyncTable As RelationshipsSyncTable
    Private _relationshipTypesSyncTable As RelationshipTypesSyncTable
    Private _documentItemsSyncTable As DocumentItemsSyncTable
    Private _objectDetailDataSyncTable As ObjectDetailDataSyncTable
    Private _objectDetailFieldsSyncTable As ObjectDetailFieldsSyncTable
    Private _userTemplatesSyncTable As UserTemplatesSyncTable
    Private _optionsSyncTable As OptionsSyncTable
    Private _ordersSyncTable As OrdersSyncTable
    Private _saleRegionsSyncTable As SaleRegionsSyncTable
    Private _namedObjectsSyncTable As NamedObjectsSyncTable
    Private _objectTypesSyncTable As ObjectTypesSyncTable
    Private _objectPermissionsSyncTable As ObjectPermissionsSyncTable
    Private _objectFeaturesSyncTable As ObjectFeaturesSyncTable
    Private _documentCoordsSyncTable As DocumentCoordsSyncTable
    Private _geoLocationSyncTable As GeoLocationSyncTable
    Private _campaignElementsSyncTable As CampaignElementsSyncTable
    Private _campaignsSyncTable As CampaignsSyncTable
    Private _casesSyncTable As CasesSyncTable
    Private _leadsSyncTable As LeadsSyncTable

    ''' <summary>
    ''' Backing field for ItemPrices. InitializeSyncTables registers it last, after Leads, so
    ''' GetTableNames yields "ItemPrices" as its final name unless a setter has reordered the
    ''' collection.
    ''' </summary>
    Private _itemPrices As ItemPricesSyncTable


    ''' <summary>
    ''' Calls InitializeSyncProviders before InitializeSyncTables. The first has no statements, so
    ''' once New returns, Configuration.SyncTables holds 91 tables, all in _globalSyncGroup.
    ''' GetConfiguration relies on this constructor having already filled the collection.
    ''' </summary>
    Public Sub New()
        Me.InitializeSyncProviders()
        Me.InitializeSyncTables()
        Return
    End Sub
    ''' <summary>
    ''' DebuggerNonUserCode lets the debugger step over this accessor pair under Just My Code. The
    ''' getter returns the registered deletion table. The setter moves the only upload-only entry
    ''' from position 1 to the end of Configuration.SyncTables.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property DeletedObjects() As DeletedObjectsSyncTable
        Get
            Return Me._deletedObjectsSyncTable
        End Get
        Set(ByVal value As DeletedObjectsSyncTable)
            ' Remove must run before the field is overwritten. Afterwards the field no longer
            ' refers to the object in the collection, and the old table would stay registered
            ' beside the new one.
            Me.Configuration.SyncTables.Remove(Me._deletedObjectsSyncTable)
            Me._deletedObjectsSyncTable = value
            ' Add appends, so every setter call changes the order of Configuration.SyncTables,
            ' which is also the order GetTableNames reports. No SyncGroup is assigned here, so the
            ' new value brings its own.
            Me.Configuration.SyncTables.Add(Me._deletedObjectsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' UserTeams is registered second. Assigning a new object moves the entry from position 2 to
    ''' the last slot of Configuration.SyncTables, so GetTableNames would then list "UserTeams"
    ''' after "ItemPrices".
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property UserTeams() As UserTeamsSyncTable
        Get
            Return Me._userTeamsSyncTable
        End Get
        Set(ByVal value As UserTeamsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._userTeamsSyncTable)
            Me._userTeamsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._userTeamsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Users is third in registration order. Set detaches the current instance before appending the
    ''' replacement, so this property never leaves two of its own objects in the collection.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Users() As UsersSyncTable
        Get
            Return Me._usersSyncTable
        End Get
        Set(ByVal value As UsersSyncTable)
            Me.Configuration.SyncTables.Remove(Me._usersSyncTable)
            Me._usersSyncTable = value
            Me.Configuration.SyncTables.Add(Me._usersSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Products is fourth in registration order. Replacing it follows the same remove, store,
    ''' append sequence, so the replacement loses position 4 and is processed after every table that
    ''' was not replaced.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Products() As ProductsSyncTable
        Get
            Return Me._productsSyncTable
        End Get
        Set(ByVal value As ProductsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._productsSyncTable)
            Me._productsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._productsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ActivityTypes is fifth. The getter hands out the live registered object, so changes made
    ''' through it, such as to its SyncDirection, affect the agent's configuration directly.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ActivityTypes() As ActivityTypesSyncTable
        Get
            Return Me._activityTypesSyncTable
        End Get
        Set(ByVal value As ActivityTypesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._activityTypesSyncTable)
            Me._activityTypesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._activityTypesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' AccountTypes is sixth, the last of the opening block before the field-definition tables. The
    ''' setter appends the new object, so it moves behind all 90 other entries.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property AccountTypes() As AccountTypesSyncTable
        Get
            Return Me._accountTypesSyncTable
        End Get
        Set(ByVal value As AccountTypesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._accountTypesSyncTable)
            Me._accountTypesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._accountTypesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Accounts is registered 13th, after the six field-definition tables even though its field is
    ''' declared earlier. A replacement set here ends up 91st in a freshly built agent.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Accounts() As AccountsSyncTable
        Get
            Return Me._accountsSyncTable
        End Get
        Set(ByVal value As AccountsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._accountsSyncTable)
            Me._accountsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._accountsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Branches is 14th, directly after Accounts. Swapping it through this setter breaks that
    ''' adjacency, because the new object is appended to the end.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Branches() As BranchesSyncTable
        Get
            Return Me._branchesSyncTable
        End Get
        Set(ByVal value As BranchesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._branchesSyncTable)
            Me._branchesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._branchesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' AccountProducts is 15th. Its getter returns the same reference until the setter runs, and
    ''' the setter then updates the field and the collection together.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property AccountProducts() As AccountProductsSyncTable
        Get
            Return Me._accountProductsSyncTable
        End Get
        Set(ByVal value As AccountProductsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._accountProductsSyncTable)
            Me._accountProductsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._accountProductsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' AccountDetailFields is registered 10th, among the field-definition tables placed before
    ''' Accounts. Replacing it moves it behind Accounts and every other table.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property AccountDetailFields() As AccountDetailFieldsSyncTable
        Get
            Return Me._accountDetailFieldsSyncTable
        End Get
        Set(ByVal value As AccountDetailFieldsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._accountDetailFieldsSyncTable)
            Me._accountDetailFieldsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._accountDetailFieldsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' AccountOptionFields is 16th, unlike the detail-fields table, which comes before Accounts.
    ''' The setter pattern is the same: remove old, store new, append new.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property AccountOptionFields() As AccountOptionFieldsSyncTable
        Get
            Return Me._accountOptionFieldsSyncTable
        End Get
        Set(ByVal value As AccountOptionFieldsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._accountOptionFieldsSyncTable)
            Me._accountOptionFieldsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._accountOptionFieldsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ContactTypes is 17th. Replacing it through this property takes it out of the type tables
    ''' that precede Contacts at 19th and appends it last.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ContactTypes() As ContactTypesSyncTable
        Get
            Return Me._contactTypesSyncTable
        End Get
        Set(ByVal value As ContactTypesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._contactTypesSyncTable)
            Me._contactTypesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._contactTypesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ContactProducts is 18th. Set removes by reference, so it only affects the object this field
    ''' currently holds, not another table with the same name.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ContactProducts() As ContactProductsSyncTable
        Get
            Return Me._contactProductsSyncTable
        End Get
        Set(ByVal value As ContactProductsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._contactProductsSyncTable)
            Me._contactProductsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._contactProductsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Contacts is registered 19th. Replacing it through this setter places it after the contact
    ''' notes, data and link tables that normally follow it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Contacts() As ContactsSyncTable
        Get
            Return Me._contactsSyncTable
        End Get
        Set(ByVal value As ContactsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._contactsSyncTable)
            Me._contactsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._contactsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ContactDetailFields is registered 11th, ahead of Contacts at 19th. The setter's append moves
    ''' a replacement behind Contacts.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ContactDetailFields() As ContactDetailFieldsSyncTable
        Get
            Return Me._contactDetailFieldsSyncTable
        End Get
        Set(ByVal value As ContactDetailFieldsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._contactDetailFieldsSyncTable)
            Me._contactDetailFieldsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._contactDetailFieldsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ContactOptionFields is 20th, right after Contacts. The getter returns the registered object,
    ''' and the setter keeps field and collection pointing at one instance.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ContactOptionFields() As ContactOptionFieldsSyncTable
        Get
            Return Me._contactOptionFieldsSyncTable
        End Get
        Set(ByVal value As ContactOptionFieldsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._contactOptionFieldsSyncTable)
            Me._contactOptionFieldsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._contactOptionFieldsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' OpportunityDetailFields is registered 12th, the last field-definition table before Accounts.
    ''' A replacement moves from 12th to the end of the collection.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property OpportunityDetailFields() As OpportunityDetailFieldsSyncTable
        Get
            Return Me._opportunityDetailFieldsSyncTable
        End Get
        Set(ByVal value As OpportunityDetailFieldsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._opportunityDetailFieldsSyncTable)
            Me._opportunityDetailFieldsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._opportunityDetailFieldsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' OpportunityOptionFields is 21st. Like every setter here, it does not assign
    ''' _globalSyncGroup, so the caller decides the replacement's group.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property OpportunityOptionFields() As OpportunityOptionFieldsSyncTable
        Get
            Return Me._opportunityOptionFieldsSyncTable
        End Get
        Set(ByVal value As OpportunityOptionFieldsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._opportunityOptionFieldsSyncTable)
            Me._opportunityOptionFieldsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._opportunityOptionFieldsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' DecisionRoles is 22nd. Replacing it appends the new table after the decision team, criteria
    ''' and evaluation tables that normally come later, at 47 to 49.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property DecisionRoles() As DecisionRolesSyncTable
        Get
            Return Me._decisionRolesSyncTable
        End Get
        Set(ByVal value As DecisionRolesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._decisionRolesSyncTable)
            Me._decisionRolesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._decisionRolesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' SalesStages is 23rd. The property is the only member that swaps this entry. Going through it
    ''' keeps the field and Configuration.SyncTables consistent.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property SalesStages() As SalesStagesSyncTable
        Get
            Return Me._salesStagesSyncTable
        End Get
        Set(ByVal value As SalesStagesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._salesStagesSyncTable)
            Me._salesStagesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._salesStagesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ProcessTypes is 24th, well ahead of Processes at 51st. Replacing it through the setter
    ''' reverses that relative order.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ProcessTypes() As ProcessTypesSyncTable
        Get
            Return Me._processTypesSyncTable
        End Get
        Set(ByVal value As ProcessTypesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._processTypesSyncTable)
            Me._processTypesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._processTypesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' LeadSources is 25th. Leads is registered near the end at 90th, so a replacement set here
    ''' would come after Leads instead of before it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property LeadSources() As LeadSourcesSyncTable
        Get
            Return Me._leadSourcesSyncTable
        End Get
        Set(ByVal value As LeadSourcesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._leadSourcesSyncTable)
            Me._leadSourcesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._leadSourcesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Industries is 26th. The setter removes the current object first, and if the field held
    ''' nothing the Remove has nothing registered to take out.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Industries() As IndustriesSyncTable
        Get
            Return Me._industriesSyncTable
        End Get
        Set(ByVal value As IndustriesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._industriesSyncTable)
            Me._industriesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._industriesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Ownership is 27th. It is distinct from Owners at 71st, which has its own field, property and
    ''' nested class.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Ownership() As OwnershipSyncTable
        Get
            Return Me._ownershipSyncTable
        End Get
        Set(ByVal value As OwnershipSyncTable)
            Me.Configuration.SyncTables.Remove(Me._ownershipSyncTable)
            Me._ownershipSyncTable = value
            Me.Configuration.SyncTables.Add(Me._ownershipSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Groups is 28th, ahead of AccountGroups at 32nd. Swapping it moves it behind AccountGroups in
    ''' the collection.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Groups() As GroupsSyncTable
        Get
            Return Me._groupsSyncTable
        End Get
        Set(ByVal value As GroupsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._groupsSyncTable)
            Me._groupsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._groupsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ActionPlanTypes is 29th, followed by ActionPlanTypeActivities at 30th. Replacing it breaks
    ''' that adjacency because the new object is appended.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ActionPlanTypes() As ActionPlanTypesSyncTable
        Get
            Return Me._actionPlanTypesSyncTable
        End Get
        Set(ByVal value As ActionPlanTypesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._actionPlanTypesSyncTable)
            Me._actionPlanTypesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._actionPlanTypesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ActionPlanTypeActivities is 30th. Its getter returns the registered table, and the setter
    ''' follows the remove, store, append sequence shared by every property.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ActionPlanTypeActivities() As ActionPlanTypeActivitiesSyncTable
        Get
            Return Me._actionPlanTypeActivitiesSyncTable
        End Get
        Set(ByVal value As ActionPlanTypeActivitiesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._actionPlanTypeActivitiesSyncTable)
            Me._actionPlanTypeActivitiesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._actionPlanTypeActivitiesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' AccountNotes is 31st, the first of the account child tables registered after the lookup
    ''' tables. A replacement goes to the last slot.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property AccountNotes() As AccountNotesSyncTable
        Get
            Return Me._accountNotesSyncTable
        End Get
        Set(ByVal value As AccountNotesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._accountNotesSyncTable)
            Me._accountNotesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._accountNotesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' AccountGroups is 32nd. The setter relies on the field still pointing at the registered
    ''' object when Remove runs, which holds as long as the field is changed only here and in
    ''' InitializeSyncTables.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property AccountGroups() As AccountGroupsSyncTable
        Get
            Return Me._accountGroupsSyncTable
        End Get
        Set(ByVal value As AccountGroupsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._accountGroupsSyncTable)
            Me._accountGroupsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._accountGroupsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' AccountOptionData is 33rd, paired with AccountDetailData at 34th. Replacing one moves it
    ''' away from the other.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property AccountOptionData() As AccountOptionDataSyncTable
        Get
            Return Me._accountOptionDataSyncTable
        End Get
        Set(ByVal value As AccountOptionDataSyncTable)
            Me.Configuration.SyncTables.Remove(Me._accountOptionDataSyncTable)
            Me._accountOptionDataSyncTable = value
            Me.Configuration.SyncTables.Add(Me._accountOptionDataSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' AccountDetailData is 34th. It comes well after AccountDetailFields at 10th, and the setter's
    ''' append keeps that relation because the replacement goes even later.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property AccountDetailData() As AccountDetailDataSyncTable
        Get
            Return Me._accountDetailDataSyncTable
        End Get
        Set(ByVal value As AccountDetailDataSyncTable)
            Me.Configuration.SyncTables.Remove(Me._accountDetailDataSyncTable)
            Me._accountDetailDataSyncTable = value
            Me.Configuration.SyncTables.Add(Me._accountDetailDataSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' AccountAccountTypes is 35th, and its table name is one of the five GetKnownNonEntities
    ''' returns. A replacement object should keep TableName "AccountAccountTypes" to stay matched by
    ''' that list.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property AccountAccountTypes() As AccountAccountTypesSyncTable
        Get
            Return Me._accountAccountTypesSyncTable
        End Get
        Set(ByVal value As AccountAccountTypesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._accountAccountTypesSyncTable)
            Me._accountAccountTypesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._accountAccountTypesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' AccountAccountProducts is 36th and is also listed by GetKnownNonEntities. Swapping the
    ''' object changes only its position, not that list.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property AccountAccountProducts() As AccountAccountProductsSyncTable
        Get
            Return Me._accountAccountProductsSyncTable
        End Get
        Set(ByVal value As AccountAccountProductsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._accountAccountProductsSyncTable)
            Me._accountAccountProductsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._accountAccountProductsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ContactNotes is 37th, the first of the contact child tables. Set moves a replacement to the
    ''' end, after Leads and ItemPrices.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ContactNotes() As ContactNotesSyncTable
        Get
            Return Me._contactNotesSyncTable
        End Get
        Set(ByVal value As ContactNotesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._contactNotesSyncTable)
            Me._contactNotesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._contactNotesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ContactDetailData is 38th. It follows ContactDetailFields, registered 11th, and a
    ''' replacement set here stays after it because Add appends.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ContactDetailData() As ContactDetailDataSyncTable
        Get
            Return Me._contactDetailDataSyncTable
        End Get
        Set(ByVal value As ContactDetailDataSyncTable)
            Me.Configuration.SyncTables.Remove(Me._contactDetailDataSyncTable)
            Me._contactDetailDataSyncTable = value
            Me.Configuration.SyncTables.Add(Me._contactDetailDataSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ContactOptionData is 39th. Like every property here, it exposes the live registered object
    ''' instead of a copy held apart from the configuration.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ContactOptionData() As ContactOptionDataSyncTable
        Get
            Return Me._contactOptionDataSyncTable
        End Get
        Set(ByVal value As ContactOptionDataSyncTable)
            Me.Configuration.SyncTables.Remove(Me._contactOptionDataSyncTable)
            Me._contactOptionDataSyncTable = value
            Me.Configuration.SyncTables.Add(Me._contactOptionDataSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ContactContactTypes is 40th and is one of the GetKnownNonEntities names. Its replacement
    ''' should keep that exact TableName for the list to keep applying.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ContactContactTypes() As ContactContactTypesSyncTable
        Get
            Return Me._contactContactTypesSyncTable
        End Get
        Set(ByVal value As ContactContactTypesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._contactContactTypesSyncTable)
            Me._contactContactTypesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._contactContactTypesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ContactContactProducts is 41st, the last contact link table, and is also in
    ''' GetKnownNonEntities. The setter appends the new object at the end.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ContactContactProducts() As ContactContactProductsSyncTable
        Get
            Return Me._contactContactProductsSyncTable
        End Get
        Set(ByVal value As ContactContactProductsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._contactContactProductsSyncTable)
            Me._contactContactProductsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._contactContactProductsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Attachments is 42nd, separate from AccountAttachments at 66th, OpportunityAttachments at
    ''' 68th and ObjectAttachments at 72nd, each with its own property.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Attachments() As AttachmentsSyncTable
        Get
            Return Me._attachmentsSyncTable
        End Get
        Set(ByVal value As AttachmentsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._attachmentsSyncTable)
            Me._attachmentsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._attachmentsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Opportunities is registered 43rd, ahead of its notes, data and tab tables. Replacing it
    ''' places it after all of them.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Opportunities() As OpportunitiesSyncTable
        Get
            Return Me._opportunitiesSyncTable
        End Get
        Set(ByVal value As OpportunitiesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._opportunitiesSyncTable)
            Me._opportunitiesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._opportunitiesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' OpportunityNotes is 44th. The setter removes the current registration before appending, so
    ''' the count of registered tables is unchanged by a swap.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property OpportunityNotes() As OpportunityNotesSyncTable
        Get
            Return Me._opportunityNotesSyncTable
        End Get
        Set(ByVal value As OpportunityNotesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._opportunityNotesSyncTable)
            Me._opportunityNotesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._opportunityNotesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' OpportunityDetailData is 45th. It comes after OpportunityDetailFields at 12th, and a
    ''' replacement keeps that relation because it is appended.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property OpportunityDetailData() As OpportunityDetailDataSyncTable
        Get
            Return Me._opportunityDetailDataSyncTable
        End Get
        Set(ByVal value As OpportunityDetailDataSyncTable)
            Me.Configuration.SyncTables.Remove(Me._opportunityDetailDataSyncTable)
            Me._opportunityDetailDataSyncTable = value
            Me.Configuration.SyncTables.Add(Me._opportunityDetailDataSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' OpportunityOptionData is 46th. It is paired in registration with OpportunityOptionFields at
    ''' 21st, which has its own property and field.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property OpportunityOptionData() As OpportunityOptionDataSyncTable
        Get
            Return Me._opportunityOptionDataSyncTable
        End Get
        Set(ByVal value As OpportunityOptionDataSyncTable)
            Me.Configuration.SyncTables.Remove(Me._opportunityOptionDataSyncTable)
            Me._opportunityOptionDataSyncTable = value
            Me.Configuration.SyncTables.Add(Me._opportunityOptionDataSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' DecisionTeamMembers is 47th. It comes after DecisionRoles at 22nd, which a swap of this
    ''' property does not change because the new object goes last.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property DecisionTeamMembers() As DecisionTeamMembersSyncTable
        Get
            Return Me._decisionTeamMembersSyncTable
        End Get
        Set(ByVal value As DecisionTeamMembersSyncTable)
            Me.Configuration.SyncTables.Remove(Me._decisionTeamMembersSyncTable)
            Me._decisionTeamMembersSyncTable = value
            Me.Configuration.SyncTables.Add(Me._decisionTeamMembersSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' CompetitorEvaluation is 48th. The getter and setter follow the shared pattern, and
    ''' DebuggerNonUserCode hides both from Just My Code stepping.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property CompetitorEvaluation() As CompetitorEvaluationSyncTable
        Get
            Return Me._competitorEvaluationSyncTable
        End Get
        Set(ByVal value As CompetitorEvaluationSyncTable)
            Me.Configuration.SyncTables.Remove(Me._competitorEvaluationSyncTable)
            Me._competitorEvaluationSyncTable = value
            Me.Configuration.SyncTables.Add(Me._competitorEvaluationSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' DecisionCriteria is 49th. Replacing it through the setter appends it after Leads and
    ''' ItemPrices in a newly built agent.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property DecisionCriteria() As DecisionCriteriaSyncTable
        Get
            Return Me._decisionCriteriaSyncTable
        End Get
        Set(ByVal value As DecisionCriteriaSyncTable)
            Me.Configuration.SyncTables.Remove(Me._decisionCriteriaSyncTable)
            Me._decisionCriteriaSyncTable = value
            Me.Configuration.SyncTables.Add(Me._decisionCriteriaSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ChangeDrivers is 50th. Remove and Add work on the same Configuration.SyncTables collection
    ''' that GetConfiguration returns from a fresh agent.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ChangeDrivers() As ChangeDriversSyncTable
        Get
            Return Me._changeDriversSyncTable
        End Get
        Set(ByVal value As ChangeDriversSyncTable)
            Me.Configuration.SyncTables.Remove(Me._changeDriversSyncTable)
            Me._changeDriversSyncTable = value
            Me.Configuration.SyncTables.Add(Me._changeDriversSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Processes is 51st, after ProcessTypes at 24th. The setter keeps that relation, since a
    ''' replacement only moves later.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Processes() As ProcessesSyncTable
        Get
            Return Me._processesSyncTable
        End Get
        Set(ByVal value As ProcessesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._processesSyncTable)
            Me._processesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._processesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ActionPlans is 52nd, directly before ActionPlanTasks. Replacing ActionPlans puts it after
    ''' ActionPlanTasks in the collection.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ActionPlans() As ActionPlansSyncTable
        Get
            Return Me._actionPlansSyncTable
        End Get
        Set(ByVal value As ActionPlansSyncTable)
            Me.Configuration.SyncTables.Remove(Me._actionPlansSyncTable)
            Me._actionPlansSyncTable = value
            Me.Configuration.SyncTables.Add(Me._actionPlansSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ActionPlanTasks is 53rd and appears in GetKnownNonEntities. A replacement object should keep
    ''' TableName "ActionPlanTasks" for that list to still name it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ActionPlanTasks() As ActionPlanTasksSyncTable
        Get
            Return Me._actionPlanTasksSyncTable
        End Get
        Set(ByVal value As ActionPlanTasksSyncTable)
            Me.Configuration.SyncTables.Remove(Me._actionPlanTasksSyncTable)
            Me._actionPlanTasksSyncTable = value
            Me.Configuration.SyncTables.Add(Me._actionPlanTasksSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' AccountTabs is 54th, the first of three tab-definition tables at 54 to 56, followed by their
    ''' data tables at 57 to 59.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property AccountTabs() As AccountTabsSyncTable
        Get
            Return Me._accountTabsSyncTable
        End Get
        Set(ByVal value As AccountTabsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._accountTabsSyncTable)
            Me._accountTabsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._accountTabsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ContactTabs is 55th. Its replacement moves behind ContactTabsData at 58th, which normally
    ''' follows it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ContactTabs() As ContactTabsSyncTable
        Get
            Return Me._contactTabsSyncTable
        End Get
        Set(ByVal value As ContactTabsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._contactTabsSyncTable)
            Me._contactTabsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._contactTabsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' OpportunityTabs is 56th, the last tab-definition table. The setter appends the new object
    ''' after every other table.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property OpportunityTabs() As OpportunityTabsSyncTable
        Get
            Return Me._opportunityTabsSyncTable
        End Get
        Set(ByVal value As OpportunityTabsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._opportunityTabsSyncTable)
            Me._opportunityTabsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._opportunityTabsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' AccountTabsData is 57th, after AccountTabs at 54th. The getter returns the registered
    ''' instance, and the setter swaps it in place in the field.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property AccountTabsData() As AccountTabsDataSyncTable
        Get
            Return Me._accountTabsDataSyncTable
        End Get
        Set(ByVal value As AccountTabsDataSyncTable)
            Me.Configuration.SyncTables.Remove(Me._accountTabsDataSyncTable)
            Me._accountTabsDataSyncTable = value
            Me.Configuration.SyncTables.Add(Me._accountTabsDataSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ContactTabsData is 58th. Like every setter here, it removes by reference, so the old object
    ''' must still be in the collection for the Remove to take effect.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ContactTabsData() As ContactTabsDataSyncTable
        Get
            Return Me._contactTabsDataSyncTable
        End Get
        Set(ByVal value As ContactTabsDataSyncTable)
            Me.Configuration.SyncTables.Remove(Me._contactTabsDataSyncTable)
            Me._contactTabsDataSyncTable = value
            Me.Configuration.SyncTables.Add(Me._contactTabsDataSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' OpportunityTabsData is 59th, the last of the tab data tables. A replacement goes to the end
    ''' of Configuration.SyncTables.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property OpportunityTabsData() As OpportunityTabsDataSyncTable
        Get
            Return Me._opportunityTabsDataSyncTable
        End Get
        Set(ByVal value As OpportunityTabsDataSyncTable)
            Me.Configuration.SyncTables.Remove(Me._opportunityTabsDataSyncTable)
            Me._opportunityTabsDataSyncTable = value
            Me.Configuration.SyncTables.Add(Me._opportunityTabsDataSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Terms is 60th and opens the item, quotation and pricing tables that run to
    ''' QuotationDetailData at 65th.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Terms() As TermsSyncTable
        Get
            Return Me._termsSyncTable
        End Get
        Set(ByVal value As TermsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._termsSyncTable)
            Me._termsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._termsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ItemGroups is 61st, before Items at 62nd. Replacing ItemGroups reverses that relative order.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ItemGroups() As ItemGroupsSyncTable
        Get
            Return Me._itemGroupsSyncTable
        End Get
        Set(ByVal value As ItemGroupsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._itemGroupsSyncTable)
            Me._itemGroupsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._itemGroupsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Items is 62nd. ItemPrices is registered last at 91st, so even a replaced Items object is
    ''' appended after it only if ItemPrices itself stays in place.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Items() As ItemsSyncTable
        Get
            Return Me._itemsSyncTable
        End Get
        Set(ByVal value As ItemsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._itemsSyncTable)
            Me._itemsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._itemsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Quotations is 63rd, ahead of QuotationItems at 64th and QuotationDetailData at 65th.
    ''' Swapping it places it after both.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Quotations() As QuotationsSyncTable
        Get
            Return Me._quotationsSyncTable
        End Get
        Set(ByVal value As QuotationsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._quotationsSyncTable)
            Me._quotationsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._quotationsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' QuotationItems is 64th. The getter exposes the live table, and the setter keeps field and
    ''' collection referring to one object.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property QuotationItems() As QuotationItemsSyncTable
        Get
            Return Me._quotationItemsSyncTable
        End Get
        Set(ByVal value As QuotationItemsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._quotationItemsSyncTable)
            Me._quotationItemsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._quotationItemsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' QuotationDetailFields is registered 7th, first of the field-definition tables placed before
    ''' Accounts, though its field is declared much later. A replacement moves from 7th to last.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property QuotationDetailFields() As QuotationDetailFieldsSyncTable
        Get
            Return Me._quotationDetailFieldsSyncTable
        End Get
        Set(ByVal value As QuotationDetailFieldsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._quotationDetailFieldsSyncTable)
            Me._quotationDetailFieldsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._quotationDetailFieldsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' QuotationDetailData is 65th, well after QuotationDetailFields at 7th. The append in the
    ''' setter keeps that relation.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property QuotationDetailData() As QuotationDetailDataSyncTable
        Get
            Return Me._quotationDetailDataSyncTable
        End Get
        Set(ByVal value As QuotationDetailDataSyncTable)
            Me.Configuration.SyncTables.Remove(Me._quotationDetailDataSyncTable)
            Me._quotationDetailDataSyncTable = value
            Me.Configuration.SyncTables.Add(Me._quotationDetailDataSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' AccountAttachments is 66th. It is a separate table from Attachments at 42nd, and each is
    ''' swapped only through its own property.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property AccountAttachments() As AccountAttachmentsSyncTable
        Get
            Return Me._accountAttachmentsSyncTable
        End Get
        Set(ByVal value As AccountAttachmentsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._accountAttachmentsSyncTable)
            Me._accountAttachmentsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._accountAttachmentsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' UserDefinedFields is 67th. Set follows the same remove, store, append sequence, and it
    ''' leaves SyncGroup as the caller set it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property UserDefinedFields() As UserDefinedFieldsSyncTable
        Get
            Return Me._userDefinedFieldsSyncTable
        End Get
        Set(ByVal value As UserDefinedFieldsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._userDefinedFieldsSyncTable)
            Me._userDefinedFieldsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._userDefinedFieldsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' OpportunityAttachments is 68th. Replacing it moves it behind ObjectAttachments at 72nd,
    ''' which normally follows it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property OpportunityAttachments() As OpportunityAttachmentsSyncTable
        Get
            Return Me._opportunityAttachmentsSyncTable
        End Get
        Set(ByVal value As OpportunityAttachmentsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._opportunityAttachmentsSyncTable)
            Me._opportunityAttachmentsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._opportunityAttachmentsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Tasks is 69th. It is separate from ActionPlanTasks at 53rd, which is the one named in
    ''' GetKnownNonEntities.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Tasks() As TasksSyncTable
        Get
            Return Me._tasksSyncTable
        End Get
        Set(ByVal value As TasksSyncTable)
            Me.Configuration.SyncTables.Remove(Me._tasksSyncTable)
            Me._tasksSyncTable = value
            Me.Configuration.SyncTables.Add(Me._tasksSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Activities is 70th, far after ActivityTypes at 5th. A swap here only moves it later and
    ''' keeps that relation.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Activities() As ActivitiesSyncTable
        Get
            Return Me._activitiesSyncTable
        End Get
        Set(ByVal value As ActivitiesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._activitiesSyncTable)
            Me._activitiesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._activitiesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Owners is 71st, separate from Ownership at 27th. The setter removes the current Owners
    ''' object before appending its replacement.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Owners() As OwnersSyncTable
        Get
            Return Me._ownersSyncTable
        End Get
        Set(ByVal value As OwnersSyncTable)
            Me.Configuration.SyncTables.Remove(Me._ownersSyncTable)
            Me._ownersSyncTable = value
            Me.Configuration.SyncTables.Add(Me._ownersSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ObjectAttachments is 72nd. The getter returns the registered instance, and reading it has no
    ''' side effect on the configuration.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ObjectAttachments() As ObjectAttachmentsSyncTable
        Get
            Return Me._objectAttachmentsSyncTable
        End Get
        Set(ByVal value As ObjectAttachmentsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._objectAttachmentsSyncTable)
            Me._objectAttachmentsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._objectAttachmentsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Coords is 73rd. It is distinct from DocumentCoords at 85th, and each has its own field so
    ''' both can be registered at once.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Coords() As CoordsSyncTable
        Get
            Return Me._coordsSyncTable
        End Get
        Set(ByVal value As CoordsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._coordsSyncTable)
            Me._coordsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._coordsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Relationships is 74th, before RelationshipTypes at 75th. Replacing Relationships moves it
    ''' after RelationshipTypes.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Relationships() As RelationshipsSyncTable
        Get
            Return Me._relationshipsSyncTable
        End Get
        Set(ByVal value As RelationshipsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._relationshipsSyncTable)
            Me._relationshipsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._relationshipsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' RelationshipTypes is 75th. Its setter pattern matches the others, so the new object lands at
    ''' the end of the collection.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property RelationshipTypes() As RelationshipTypesSyncTable
        Get
            Return Me._relationshipTypesSyncTable
        End Get
        Set(ByVal value As RelationshipTypesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._relationshipTypesSyncTable)
            Me._relationshipTypesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._relationshipTypesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' DocumentItems is 76th. The shared DebuggerNonUserCode attribute makes the debugger step over
    ''' this accessor pair.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property DocumentItems() As DocumentItemsSyncTable
        Get
            Return Me._documentItemsSyncTable
        End Get
        Set(ByVal value As DocumentItemsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._documentItemsSyncTable)
            Me._documentItemsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._documentItemsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ObjectDetailData is 77th, well after ObjectDetailFields at 8th. The append in the setter
    ''' keeps that relation.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ObjectDetailData() As ObjectDetailDataSyncTable
        Get
            Return Me._objectDetailDataSyncTable
        End Get
        Set(ByVal value As ObjectDetailDataSyncTable)
            Me.Configuration.SyncTables.Remove(Me._objectDetailDataSyncTable)
            Me._objectDetailDataSyncTable = value
            Me.Configuration.SyncTables.Add(Me._objectDetailDataSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' UserTemplates is registered 9th, among the early tables before Accounts, though its field
    ''' and property are declared late. A replacement moves from 9th to last.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property UserTemplates() As UserTemplatesSyncTable
        Get
            Return Me._userTemplatesSyncTable
        End Get
        Set(ByVal value As UserTemplatesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._userTemplatesSyncTable)
            Me._userTemplatesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._userTemplatesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ObjectDetailFields is registered 8th, between QuotationDetailFields and UserTemplates.
    ''' Swapping it places it behind ObjectDetailData.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ObjectDetailFields() As ObjectDetailFieldsSyncTable
        Get
            Return Me._objectDetailFieldsSyncTable
        End Get
        Set(ByVal value As ObjectDetailFieldsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._objectDetailFieldsSyncTable)
            Me._objectDetailFieldsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._objectDetailFieldsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Options is 78th. It is unrelated to the account, contact and opportunity option tables, each
    ''' of which has its own field and property.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Options() As OptionsSyncTable
        Get
            Return Me._optionsSyncTable
        End Get
        Set(ByVal value As OptionsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._optionsSyncTable)
            Me._optionsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._optionsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Orders is 79th. Set removes the registered Orders object by reference and then appends the
    ''' new value to Configuration.SyncTables.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Orders() As OrdersSyncTable
        Get
            Return Me._ordersSyncTable
        End Get
        Set(ByVal value As OrdersSyncTable)
            Me.Configuration.SyncTables.Remove(Me._ordersSyncTable)
            Me._ordersSyncTable = value
            Me.Configuration.SyncTables.Add(Me._ordersSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' SaleRegions is 80th. The getter returns the live registered object, so callers can change
    ''' its settings without going through the setter.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property SaleRegions() As SaleRegionsSyncTable
        Get
            Return Me._saleRegionsSyncTable
        End Get
        Set(ByVal value As SaleRegionsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._saleRegionsSyncTable)
            Me._saleRegionsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._saleRegionsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' NamedObjects is 81st, before ObjectTypes at 82nd. Replacing it reverses that relative order.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property NamedObjects() As NamedObjectsSyncTable
        Get
            Return Me._namedObjectsSyncTable
        End Get
        Set(ByVal value As NamedObjectsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._namedObjectsSyncTable)
            Me._namedObjectsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._namedObjectsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ObjectTypes is 82nd. It is followed by ObjectPermissions and ObjectFeatures at 83rd and
    ''' 84th, which move ahead of it if it is replaced.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ObjectTypes() As ObjectTypesSyncTable
        Get
            Return Me._objectTypesSyncTable
        End Get
        Set(ByVal value As ObjectTypesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._objectTypesSyncTable)
            Me._objectTypesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._objectTypesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ObjectPermissions is 83rd. Its setter keeps the one-object-per-field rule by removing the
    ''' old registration before the new one goes in.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ObjectPermissions() As ObjectPermissionsSyncTable
        Get
            Return Me._objectPermissionsSyncTable
        End Get
        Set(ByVal value As ObjectPermissionsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._objectPermissionsSyncTable)
            Me._objectPermissionsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._objectPermissionsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' ObjectFeatures is 84th. A replacement is appended after ItemPrices, so GetTableNames would
    ''' then end with "ObjectFeatures".
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property ObjectFeatures() As ObjectFeaturesSyncTable
        Get
            Return Me._objectFeaturesSyncTable
        End Get
        Set(ByVal value As ObjectFeaturesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._objectFeaturesSyncTable)
            Me._objectFeaturesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._objectFeaturesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' DocumentCoords is 85th, separate from Coords at 73rd. The setter swaps only this field's
    ''' registered object.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property DocumentCoords() As DocumentCoordsSyncTable
        Get
            Return Me._documentCoordsSyncTable
        End Get
        Set(ByVal value As DocumentCoordsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._documentCoordsSyncTable)
            Me._documentCoordsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._documentCoordsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' GeoLocation is 86th. The getter and setter follow the shared pattern, and Remove runs before
    ''' the field changes.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property GeoLocation() As GeoLocationSyncTable
        Get
            Return Me._geoLocationSyncTable
        End Get
        Set(ByVal value As GeoLocationSyncTable)
            Me.Configuration.SyncTables.Remove(Me._geoLocationSyncTable)
            Me._geoLocationSyncTable = value
            Me.Configuration.SyncTables.Add(Me._geoLocationSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' CampaignElements is registered 87th, just before Campaigns at 88th. Replacing it puts it
    ''' after Campaigns.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property CampaignElements() As CampaignElementsSyncTable
        Get
            Return Me._campaignElementsSyncTable
        End Get
        Set(ByVal value As CampaignElementsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._campaignElementsSyncTable)
            Me._campaignElementsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._campaignElementsSyncTable)
        End Set
    End Property


    ''' <summary>
    ''' ItemPrices is the last table registered, at 91st. Because Add appends, replacing it leaves
    ''' it in the last slot. The omitted Me. prefix does not change which Configuration or field is
    ''' used.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Property ItemPrices As ItemPricesSyncTable
        Get
            Return Me._itemPrices
        End Get
        Set(ByVal value As ItemPricesSyncTable)
            ' Remove runs on the current _itemPrices before the field is overwritten. Otherwise
            ' the original object would stay registered next to its replacement.
            Configuration.SyncTables.Remove(_itemPrices)
            _itemPrices = value
            Configuration.SyncTables.Add(_itemPrices)
        End Set
    End Property


    ''' <summary>
    ''' Campaigns is 88th, after CampaignElements. A swap here keeps it after CampaignElements but
    ''' moves it behind Cases, Leads and ItemPrices.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Campaigns() As CampaignsSyncTable
        Get
            Return Me._campaignsSyncTable
        End Get
        Set(ByVal value As CampaignsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._campaignsSyncTable)
            Me._campaignsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._campaignsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Cases is 89th. The setter follows the remove, store, append sequence, and the caller must
    ''' set the replacement's SyncGroup, since none is assigned here.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Cases() As CasesSyncTable
        Get
            Return Me._casesSyncTable
        End Get
        Set(ByVal value As CasesSyncTable)
            Me.Configuration.SyncTables.Remove(Me._casesSyncTable)
            Me._casesSyncTable = value
            Me.Configuration.SyncTables.Add(Me._casesSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Leads is the 90th table, followed only by ItemPrices. Replacing it makes "Leads" the last
    ''' name GetTableNames reports.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Public _
        Property Leads() As LeadsSyncTable
        Get
            Return Me._leadsSyncTable
        End Get
        Set(ByVal value As LeadsSyncTable)
            Me.Configuration.SyncTables.Remove(Me._leadsSyncTable)
            Me._leadsSyncTable = value
            Me.Configuration.SyncTables.Add(Me._leadsSyncTable)
        End Set
    End Property
    ''' <summary>
    ''' Has no statements, so no LocalProvider or RemoteProvider is assigned anywhere in this class.
    ''' Any provider the agent uses has to be set from outside it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeSyncProviders()
    End Sub
    ''' <summary>
    ''' Creates and registers every table. The sequence of blocks below fixes the order of
    ''' Configuration.SyncTables and therefore of GetTableNames. Nothing here removes earlier
    ''' entries first, which is why GetConfiguration only calls it on an empty collection.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Private Sub InitializeSyncTables()
        ' Every table below joins this one group. The name string identifies the group, and
        ' because each table shares the same instance, the tables are tied together in a single
        ' SyncGroup.
        Me._globalSyncGroup = New SyncGroup("ClarityDataCacheGlobalSyncGroup")
        ' Each block has three steps: construct, which sets the table name and creation option;
        ' attach to the shared group; append to the collection. DeletedObjects is appended first,
        ' at position 1.
        Me._deletedObjectsSyncTable = New DeletedObjectsSyncTable
        ' The group is set before Add, so no table in the collection is ever without it during
        ' initialization.
        Me._deletedObjectsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._deletedObjectsSyncTable)
        ' UserTeams, Users, Products, ActivityTypes and AccountTypes follow at positions 2 to 6,
        ' in the same order as their fields.
        Me._userTeamsSyncTable = New UserTeamsSyncTable
        Me._userTeamsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._userTeamsSyncTable)
        Me._usersSyncTable = New UsersSyncTable
        Me._usersSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._usersSyncTable)
        Me._productsSyncTable = New ProductsSyncTable
        Me._productsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._productsSyncTable)
        Me._activityTypesSyncTable = New ActivityTypesSyncTable
        Me._activityTypesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._activityTypesSyncTable)
        Me._accountTypesSyncTable = New AccountTypesSyncTable
        Me._accountTypesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._accountTypesSyncTable)

        ' The field-definition tables for quotations, objects, accounts, contacts and
        ' opportunities, plus UserTemplates, are registered at positions 7 to 12. That puts them
        ' ahead of Accounts at 13, an order that differs from the field declarations above.
        Me._quotationDetailFieldsSyncTable = New QuotationDetailFieldsSyncTable
        Me._quotationDetailFieldsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._quotationDetailFieldsSyncTable)

        ' ObjectDetailFields is registered 8th, well ahead of ObjectDetailData, which is added
        ' 77th further down.
        Me._objectDetailFieldsSyncTable = New ObjectDetailFieldsSyncTable
        Me._objectDetailFieldsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._objectDetailFieldsSyncTable)

        ' UserTemplates is registered 9th, in the early block even though its field is declared
        ' near the end of the list.
        Me._userTemplatesSyncTable = New UserTemplatesSyncTable
        Me._userTemplatesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._userTemplatesSyncTable)

        ' AccountDetailFields, ContactDetailFields and OpportunityDetailFields take positions 10,
        ' 11 and 12, before any of the entity tables that follow.
        Me._accountDetailFieldsSyncTable = New AccountDetailFieldsSyncTable
        Me._accountDetailFieldsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._accountDetailFieldsSyncTable)

        Me._contactDetailFieldsSyncTable = New ContactDetailFieldsSyncTable
        Me._contactDetailFieldsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._contactDetailFieldsSyncTable)

        Me._opportunityDetailFieldsSyncTable = New OpportunityDetailFieldsSyncTable
        Me._opportunityDetailFieldsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._opportunityDetailFieldsSyncTable)

        ' Accounts is 13th. From here the sequence mostly follows the field declaration order,
        ' except for the six field-definition tables already added above.
        Me._accountsSyncTable = New AccountsSyncTable
        Me._accountsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._accountsSyncTable)
        Me._branchesSyncTable = New BranchesSyncTable
        Me._branchesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._branchesSyncTable)
        Me._accountProductsSyncTable = New AccountProductsSyncTable
        Me._accountProductsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._accountProductsSyncTable)
        Me._accountOptionFieldsSyncTable = New AccountOptionFieldsSyncTable
        Me._accountOptionFieldsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._accountOptionFieldsSyncTable)
        Me._contactTypesSyncTable = New ContactTypesSyncTable
        Me._contactTypesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._contactTypesSyncTable)
        Me._contactProductsSyncTable = New ContactProductsSyncTable
        Me._contactProductsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._contactProductsSyncTable)
        Me._contactsSyncTable = New ContactsSyncTable
        Me._contactsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._contactsSyncTable)
        Me._contactOptionFieldsSyncTable = New ContactOptionFieldsSyncTable
        Me._contactOptionFieldsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._contactOptionFieldsSyncTable)
        Me._opportunityOptionFieldsSyncTable = New OpportunityOptionFieldsSyncTable
        Me._opportunityOptionFieldsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._opportunityOptionFieldsSyncTable)
        Me._decisionRolesSyncTable = New DecisionRolesSyncTable
        Me._decisionRolesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._decisionRolesSyncTable)
        Me._salesStagesSyncTable = New SalesStagesSyncTable
        Me._salesStagesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._salesStagesSyncTable)
        Me._processTypesSyncTable = New ProcessTypesSyncTable
        Me._processTypesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._processTypesSyncTable)
        Me._leadSourcesSyncTable = New LeadSourcesSyncTable
        Me._leadSourcesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._leadSourcesSyncTable)
        Me._industriesSyncTable = New IndustriesSyncTable
        Me._industriesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._industriesSyncTable)
        Me._ownershipSyncTable = New OwnershipSyncTable
        Me._ownershipSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._ownershipSyncTable)
        Me._groupsSyncTable = New GroupsSyncTable
        Me._groupsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._groupsSyncTable)
        Me._actionPlanTypesSyncTable = New ActionPlanTypesSyncTable
        Me._actionPlanTypesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._actionPlanTypesSyncTable)
        Me._actionPlanTypeActivitiesSyncTable = New ActionPlanTypeActivitiesSyncTable
        Me._actionPlanTypeActivitiesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._actionPlanTypeActivitiesSyncTable)
        ' AccountNotes at 31st begins the account child tables, which run through
        ' AccountAccountProducts at 36th.
        Me._accountNotesSyncTable = New AccountNotesSyncTable
        Me._accountNotesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._accountNotesSyncTable)
        Me._accountGroupsSyncTable = New AccountGroupsSyncTable
        Me._accountGroupsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._accountGroupsSyncTable)
        Me._accountOptionDataSyncTable = New AccountOptionDataSyncTable
        Me._accountOptionDataSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._accountOptionDataSyncTable)
        Me._accountDetailDataSyncTable = New AccountDetailDataSyncTable
        Me._accountDetailDataSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._accountDetailDataSyncTable)
        ' AccountAccountTypes and AccountAccountProducts, registered 35th and 36th, are two of the
        ' five names GetKnownNonEntities returns.
        Me._accountAccountTypesSyncTable = New AccountAccountTypesSyncTable
        Me._accountAccountTypesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._accountAccountTypesSyncTable)
        Me._accountAccountProductsSyncTable = New AccountAccountProductsSyncTable
        Me._accountAccountProductsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._accountAccountProductsSyncTable)
        Me._contactNotesSyncTable = New ContactNotesSyncTable
        Me._contactNotesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._contactNotesSyncTable)
        Me._contactDetailDataSyncTable = New ContactDetailDataSyncTable
        Me._contactDetailDataSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._contactDetailDataSyncTable)
        Me._contactOptionDataSyncTable = New ContactOptionDataSyncTable
        Me._contactOptionDataSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._contactOptionDataSyncTable)
        ' ContactContactTypes and ContactContactProducts, registered 40th and 41st, are also among
        ' the names GetKnownNonEntities returns.
        Me._contactContactTypesSyncTable = New ContactContactTypesSyncTable
        Me._contactContactTypesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._contactContactTypesSyncTable)
        Me._contactContactProductsSyncTable = New ContactContactProductsSyncTable
        Me._contactContactProductsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._contactContactProductsSyncTable)
        Me._attachmentsSyncTable = New AttachmentsSyncTable
        Me._attachmentsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._attachmentsSyncTable)
        ' Opportunities is added 43rd, ahead of its notes, detail data and option data at 44 to
        ' 46.
        Me._opportunitiesSyncTable = New OpportunitiesSyncTable
        Me._opportunitiesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._opportunitiesSyncTable)
        Me._opportunityNotesSyncTable = New OpportunityNotesSyncTable
        Me._opportunityNotesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._opportunityNotesSyncTable)
        Me._opportunityDetailDataSyncTable = New OpportunityDetailDataSyncTable
        Me._opportunityDetailDataSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._opportunityDetailDataSyncTable)
        Me._opportunityOptionDataSyncTable = New OpportunityOptionDataSyncTable
        Me._opportunityOptionDataSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._opportunityOptionDataSyncTable)
        Me._decisionTeamMembersSyncTable = New DecisionTeamMembersSyncTable
        Me._decisionTeamMembersSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._decisionTeamMembersSyncTable)
        Me._competitorEvaluationSyncTable = New CompetitorEvaluationSyncTable
        Me._competitorEvaluationSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._competitorEvaluationSyncTable)
        Me._decisionCriteriaSyncTable = New DecisionCriteriaSyncTable
        Me._decisionCriteriaSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._decisionCriteriaSyncTable)
        Me._changeDriversSyncTable = New ChangeDriversSyncTable
        Me._changeDriversSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._changeDriversSyncTable)
        Me._processesSyncTable = New ProcessesSyncTable
        Me._processesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._processesSyncTable)
        Me._actionPlansSyncTable = New ActionPlansSyncTable
        Me._actionPlansSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._actionPlansSyncTable)
        ' ActionPlanTasks, registered 53rd right after ActionPlans, is the fifth name in
        ' GetKnownNonEntities.
        Me._actionPlanTasksSyncTable = New ActionPlanTasksSyncTable
        Me._actionPlanTasksSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._actionPlanTasksSyncTable)
        ' The tab-definition tables go in at 54 to 56, then their data tables at 57 to 59, each
        ' data table three slots after its definition table.
        Me._accountTabsSyncTable = New AccountTabsSyncTable
        Me._accountTabsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._accountTabsSyncTable)
        Me._contactTabsSyncTable = New ContactTabsSyncTable
        Me._contactTabsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._contactTabsSyncTable)
        Me._opportunityTabsSyncTable = New OpportunityTabsSyncTable
        Me._opportunityTabsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._opportunityTabsSyncTable)
        Me._accountTabsDataSyncTable = New AccountTabsDataSyncTable
        Me._accountTabsDataSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._accountTabsDataSyncTable)
        Me._contactTabsDataSyncTable = New ContactTabsDataSyncTable
        Me._contactTabsDataSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._contactTabsDataSyncTable)
        Me._opportunityTabsDataSyncTable = New OpportunityTabsDataSyncTable
        Me._opportunityTabsDataSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._opportunityTabsDataSyncTable)
        ' Terms, ItemGroups, Items, Quotations, QuotationItems and QuotationDetailData fill
        ' positions 60 to 65.
        Me._termsSyncTable = New TermsSyncTable
        Me._termsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._termsSyncTable)
        Me._itemGroupsSyncTable = New ItemGroupsSyncTable
        Me._itemGroupsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._itemGroupsSyncTable)
        Me._itemsSyncTable = New ItemsSyncTable
        Me._itemsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._itemsSyncTable)
        Me._quotationsSyncTable = New QuotationsSyncTable
        Me._quotationsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._quotationsSyncTable)
        Me._quotationItemsSyncTable = New QuotationItemsSyncTable
        Me._quotationItemsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._quotationItemsSyncTable)
        ' QuotationDetailData is 65th, far after QuotationDetailFields, which went in 7th.
        Me._quotationDetailDataSyncTable = New QuotationDetailDataSyncTable
        Me._quotationDetailDataSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._quotationDetailDataSyncTable)
        Me._accountAttachmentsSyncTable = New AccountAttachmentsSyncTable
        Me._accountAttachmentsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._accountAttachmentsSyncTable)
        Me._userDefinedFieldsSyncTable = New UserDefinedFieldsSyncTable
        Me._userDefinedFieldsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._userDefinedFieldsSyncTable)
        Me._opportunityAttachmentsSyncTable = New OpportunityAttachmentsSyncTable
        Me._opportunityAttachmentsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._opportunityAttachmentsSyncTable)
        Me._tasksSyncTable = New TasksSyncTable
        Me._tasksSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._tasksSyncTable)
        Me._activitiesSyncTable = New ActivitiesSyncTable
        Me._activitiesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._activitiesSyncTable)
        Me._ownersSyncTable = New OwnersSyncTable
        Me._ownersSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._ownersSyncTable)
        Me._objectAttachmentsSyncTable = New ObjectAttachmentsSyncTable
        Me._objectAttachmentsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._objectAttachmentsSyncTable)
        Me._coordsSyncTable = New CoordsSyncTable
        Me._coordsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._coordsSyncTable)
        Me._relationshipsSyncTable = New RelationshipsSyncTable
        Me._relationshipsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._relationshipsSyncTable)
        Me._relationshipTypesSyncTable = New RelationshipTypesSyncTable
        Me._relationshipTypesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._relationshipTypesSyncTable)
        Me._documentItemsSyncTable = New DocumentItemsSyncTable
        Me._documentItemsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._documentItemsSyncTable)
        ' ObjectDetailData is 77th. Its field-definition table was already added 8th near the top
        ' of this method.
        Me._objectDetailDataSyncTable = New ObjectDetailDataSyncTable
        Me._objectDetailDataSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._objectDetailDataSyncTable)
        Me._optionsSyncTable = New OptionsSyncTable
        Me._optionsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._optionsSyncTable)
        Me._ordersSyncTable = New OrdersSyncTable
        Me._ordersSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._ordersSyncTable)
        Me._saleRegionsSyncTable = New SaleRegionsSyncTable
        Me._saleRegionsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._saleRegionsSyncTable)
        Me._namedObjectsSyncTable = New NamedObjectsSyncTable
        Me._namedObjectsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._namedObjectsSyncTable)
        Me._objectTypesSyncTable = New ObjectTypesSyncTable
        Me._objectTypesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._objectTypesSyncTable)
        Me._objectPermissionsSyncTable = New ObjectPermissionsSyncTable
        Me._objectPermissionsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._objectPermissionsSyncTable)
        Me._objectFeaturesSyncTable = New ObjectFeaturesSyncTable
        Me._objectFeaturesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._objectFeaturesSyncTable)
        Me._documentCoordsSyncTable = New DocumentCoordsSyncTable
        Me._documentCoordsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._documentCoordsSyncTable)
        Me._geoLocationSyncTable = New GeoLocationSyncTable
        Me._geoLocationSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._geoLocationSyncTable)
        ' CampaignElements, Campaigns, Cases and Leads take positions 87 to 90.
        Me._campaignElementsSyncTable = New CampaignElementsSyncTable
        Me._campaignElementsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._campaignElementsSyncTable)
        Me._campaignsSyncTable = New CampaignsSyncTable
        Me._campaignsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._campaignsSyncTable)
        Me._casesSyncTable = New CasesSyncTable
        Me._casesSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._casesSyncTable)
        ' Leads is added 90th. The sequence is written out table by table, so a new table needs a
        ' field, a property, a nested class and a block in this method.
        Me._leadsSyncTable = New LeadsSyncTable
        Me._leadsSyncTable.SyncGroup = _globalSyncGroup
        Me.Configuration.SyncTables.Add(Me._leadsSyncTable)

        ' ItemPrices goes in last, 91st, with the same shared group as the rest. Dropping the Me.
        ' prefix here changes nothing.
        _itemPrices = New ItemPricesSyncTable()
        _itemPrices.SyncGroup = _globalSyncGroup
        Configuration.SyncTables.Add(_itemPrices)


    End Sub

    Public Shared ReadOnly Property SchemaVersion As Integer
        Get
            Return System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.Build
        End Get
    End Property


    ''' <summary>
    ''' Returns a new five-element array on each call, so a caller can change it without affecting
    ''' later calls. Each string matches a TableName set by a nested class, so renaming one of those
    ''' tables needs the same change here.
    ''' </summary>
    Public Shared Function GetKnownNonEntities() As String()
        Return New String() {"ActionPlanTasks", "AccountAccountProducts", "AccountAccountTypes", "ContactContactProducts", "ContactContactTypes"}        ' these tables are under an entity
    End Function


    ''' <summary>
    ''' Gets the configuration of Clarity's tables that are being synchronized
    ''' </summary>
    Public Shared Function GetConfiguration() As SyncConfiguration
        ' New already registers all 91 tables in _globalSyncGroup, so this agent arrives with a
        ' filled configuration.
        Dim agent As New ClarityDataCacheSyncAgent
        ' Runs InitializeSyncTables only when the new agent has no tables, so it never adds a
        ' second set on top of the ones New registered.
        If agent.Configuration.SyncTables.Count = 0 Then
            agent.InitializeSyncTables()
        End If
        ' The SyncConfiguration reference is taken before Dispose and returned, so the caller gets
        ' the configuration that belonged to the disposed agent, with its ordered SyncTables.
        Dim config As SyncConfiguration = agent.Configuration
        agent.Dispose()
        Return config
    End Function

    ''' <summary>
    ''' Gets the name of all the tables that need synchronization
    ''' </summary>
    Public Shared Function GetTableNames() As IEnumerable(Of String)
        ' GetConfiguration runs when this query is built, creating and disposing one agent per
        ' call. The projection yields names in collection order, "DeletedObjects" first and
        ' "ItemPrices" last for a newly built agent.
        Return (From x In GetConfiguration().SyncTables Select x.TableName)
    End Function

    ''' <summary>
    ''' The only nested table class that implements ISyncTableProperties and sets a sync direction.
    ''' Every other table keeps SyncTable's default direction and has no NoDownload property.
    ''' </summary>
    Public Class DeletedObjectsSyncTable
        Inherits SyncTable
        Implements ISyncTableProperties
        ''' <summary>
        ''' InitializeTableOptions runs before OnInitialized. So by the time New returns, the table
        ''' already has its name, creation option and upload-only direction, before the agent gives
        ''' it a group.
        ''' </summary>
        Public Sub New()
            Me.InitializeTableOptions()
            Me.OnInitialized()
        End Sub
        ''' <summary>
        ''' DebuggerNonUserCode marks this setup as code the debugger steps over, as on every
        ''' InitializeTableOptions in this class.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "DeletedObjects"
            ' When the framework creates the client schema, this table is dropped if it exists and
            ' created anew, the same creation option every table here uses.
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub

        Private Sub OnInitialized()
            ' Upload-only: changes made on the client are sent to the server, and server changes
            ' to this table are not brought down.
            SyncDirection = SyncDirection.UploadOnly
        End Sub

        ''' <summary>
        ''' Always True. It reports through ISyncTableProperties that this table is not downloaded,
        ''' which matches the upload-only direction set in OnInitialized.
        ''' </summary>
        Public ReadOnly Property NoDownload As Boolean Implements ISyncTableProperties.NoDownload
            Get
                Return True
            End Get
        End Property

    End Class
    ''' <summary>
    ''' Table class for "UserTeams", registered second. Unlike DeletedObjectsSyncTable, it has no
    ''' OnInitialized step, so its direction stays at SyncTable's default.
    ''' </summary>
    Public Class UserTeamsSyncTable
        Inherits SyncTable
        ''' <summary>
        ''' Only sets the table options. The SyncGroup is assigned afterwards by
        ''' InitializeSyncTables or by whoever builds a replacement.
        ''' </summary>
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        ''' <summary>
        ''' Fixes the name and creation option at construction, so a new instance already carries
        ''' the right TableName when passed to the agent's setter.
        ''' </summary>
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "UserTeams"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Users", registered third. It only sets name and creation option, keeping
    ''' the default direction.
    ''' </summary>
    Public Class UsersSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Users"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Products", registered fourth. The client table is dropped and recreated
    ''' when the client schema is created.
    ''' </summary>
    Public Class ProductsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Products"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ActivityTypes", registered fifth. Its name string is what GetTableNames
    ''' reports for it.
    ''' </summary>
    Public Class ActivityTypesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ActivityTypes"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "AccountTypes", registered sixth. It uses the same drop-and-recreate
    ''' creation option as every table here.
    ''' </summary>
    Public Class AccountTypesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "AccountTypes"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Accounts", registered 13th. This name is the one the link tables
    ''' AccountAccountTypes and AccountAccountProducts prefix.
    ''' </summary>
    Public Class AccountsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Accounts"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Branches", registered 14th. It has no direction override, so it keeps
    ''' SyncTable's default.
    ''' </summary>
    Public Class BranchesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Branches"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "AccountProducts", registered 15th. It is separate from
    ''' "AccountAccountProducts", which appears in GetKnownNonEntities.
    ''' </summary>
    Public Class AccountProductsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "AccountProducts"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "AccountDetailFields", registered 10th among the field-definition tables
    ''' placed before Accounts.
    ''' </summary>
    Public Class AccountDetailFieldsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "AccountDetailFields"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "AccountOptionFields", registered 16th, after Accounts, unlike the
    ''' detail-fields table.
    ''' </summary>
    Public Class AccountOptionFieldsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "AccountOptionFields"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ContactTypes", registered 17th. It is separate from "ContactContactTypes",
    ''' which GetKnownNonEntities lists.
    ''' </summary>
    Public Class ContactTypesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ContactTypes"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ContactProducts", registered 18th. It is distinct from
    ''' "ContactContactProducts", which is listed in GetKnownNonEntities.
    ''' </summary>
    Public Class ContactProductsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ContactProducts"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Contacts", registered 19th. It keeps the default direction and the
    ''' drop-and-recreate creation option.
    ''' </summary>
    Public Class ContactsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Contacts"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ContactDetailFields", registered 11th, ahead of Contacts itself.
    ''' </summary>
    Public Class ContactDetailFieldsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ContactDetailFields"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ContactOptionFields", registered 20th, directly after Contacts.
    ''' </summary>
    Public Class ContactOptionFieldsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ContactOptionFields"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "OpportunityDetailFields", registered 12th, the last of the early
    ''' field-definition tables.
    ''' </summary>
    Public Class OpportunityDetailFieldsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "OpportunityDetailFields"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "OpportunityOptionFields", registered 21st. It only sets name and creation
    ''' option.
    ''' </summary>
    Public Class OpportunityOptionFieldsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "OpportunityOptionFields"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "DecisionRoles", registered 22nd. The name string must stay unique among the
    ''' registered tables for GetTableNames to tell them apart.
    ''' </summary>
    Public Class DecisionRolesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "DecisionRoles"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "SalesStages", registered 23rd, with the shared drop-and-recreate option.
    ''' </summary>
    Public Class SalesStagesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "SalesStages"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ProcessTypes", registered 24th, well before "Processes" at 51st.
    ''' </summary>
    Public Class ProcessTypesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ProcessTypes"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "LeadSources", registered 25th, while "Leads" comes near the end at 90th.
    ''' </summary>
    Public Class LeadSourcesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "LeadSources"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Industries", registered 26th. It keeps SyncTable's default direction.
    ''' </summary>
    Public Class IndustriesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Industries"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Ownership", registered 27th. It is distinct from "Owners" at 71st.
    ''' </summary>
    Public Class OwnershipSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Ownership"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Groups", registered 28th, ahead of "AccountGroups" at 32nd.
    ''' </summary>
    Public Class GroupsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Groups"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ActionPlanTypes", registered 29th, before its activities table at 30th.
    ''' </summary>
    Public Class ActionPlanTypesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ActionPlanTypes"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ActionPlanTypeActivities", registered 30th. It only sets name and creation
    ''' option.
    ''' </summary>
    Public Class ActionPlanTypeActivitiesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ActionPlanTypeActivities"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "AccountNotes", registered 31st, the first account child table in the
    ''' sequence.
    ''' </summary>
    Public Class AccountNotesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "AccountNotes"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "AccountGroups", registered 32nd, with the default direction.
    ''' </summary>
    Public Class AccountGroupsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "AccountGroups"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "AccountOptionData", registered 33rd. Its client table is dropped and
    ''' recreated at schema creation.
    ''' </summary>
    Public Class AccountOptionDataSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "AccountOptionData"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "AccountDetailData", registered 34th, long after its field-definition table
    ''' at 10th.
    ''' </summary>
    Public Class AccountDetailDataSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "AccountDetailData"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "AccountAccountTypes", registered 35th. The name matches an entry in
    ''' GetKnownNonEntities, so changing it here means changing that list too.
    ''' </summary>
    Public Class AccountAccountTypesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "AccountAccountTypes"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "AccountAccountProducts", registered 36th. Its name is also listed by
    ''' GetKnownNonEntities and must match that string exactly.
    ''' </summary>
    Public Class AccountAccountProductsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "AccountAccountProducts"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ContactNotes", registered 37th, the first contact child table.
    ''' </summary>
    Public Class ContactNotesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ContactNotes"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ContactDetailData", registered 38th, after ContactDetailFields at 11th.
    ''' </summary>
    Public Class ContactDetailDataSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ContactDetailData"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ContactOptionData", registered 39th, with the shared creation option.
    ''' </summary>
    Public Class ContactOptionDataSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ContactOptionData"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ContactContactTypes", registered 40th. GetKnownNonEntities returns this
    ''' exact name.
    ''' </summary>
    Public Class ContactContactTypesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ContactContactTypes"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ContactContactProducts", registered 41st. It is also named in
    ''' GetKnownNonEntities.
    ''' </summary>
    Public Class ContactContactProductsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ContactContactProducts"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Attachments", registered 42nd, separate from the per-entity and object
    ''' attachment tables.
    ''' </summary>
    Public Class AttachmentsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Attachments"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Opportunities", registered 43rd, ahead of its notes and data tables.
    ''' </summary>
    Public Class OpportunitiesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Opportunities"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "OpportunityNotes", registered 44th. It only sets name and creation option.
    ''' </summary>
    Public Class OpportunityNotesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "OpportunityNotes"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "OpportunityDetailData", registered 45th, after its field-definition table
    ''' at 12th.
    ''' </summary>
    Public Class OpportunityDetailDataSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "OpportunityDetailData"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "OpportunityOptionData", registered 46th, with the default direction.
    ''' </summary>
    Public Class OpportunityOptionDataSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "OpportunityOptionData"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "DecisionTeamMembers", registered 47th, after DecisionRoles at 22nd.
    ''' </summary>
    Public Class DecisionTeamMembersSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "DecisionTeamMembers"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "CompetitorEvaluation", registered 48th, with the drop-and-recreate creation
    ''' option.
    ''' </summary>
    Public Class CompetitorEvaluationSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "CompetitorEvaluation"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "DecisionCriteria", registered 49th. It has no direction override.
    ''' </summary>
    Public Class DecisionCriteriaSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "DecisionCriteria"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ChangeDrivers", registered 50th. Its name is reported by GetTableNames as
    ''' written here.
    ''' </summary>
    Public Class ChangeDriversSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ChangeDrivers"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Processes", registered 51st, after ProcessTypes.
    ''' </summary>
    Public Class ProcessesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Processes"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ActionPlans", registered 52nd, directly before ActionPlanTasks.
    ''' </summary>
    Public Class ActionPlansSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ActionPlans"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ActionPlanTasks", registered 53rd. Its name is one of the five strings
    ''' GetKnownNonEntities returns, so the two must change together.
    ''' </summary>
    Public Class ActionPlanTasksSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ActionPlanTasks"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "AccountTabs", registered 54th. Its data table follows three places later.
    ''' </summary>
    Public Class AccountTabsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "AccountTabs"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ContactTabs", registered 55th, with the default direction.
    ''' </summary>
    Public Class ContactTabsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ContactTabs"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "OpportunityTabs", registered 56th, the last tab-definition table.
    ''' </summary>
    Public Class OpportunityTabsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "OpportunityTabs"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "AccountTabsData", registered 57th, three slots after AccountTabs.
    ''' </summary>
    Public Class AccountTabsDataSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "AccountTabsData"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ContactTabsData", registered 58th, with the shared creation option.
    ''' </summary>
    Public Class ContactTabsDataSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ContactTabsData"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "OpportunityTabsData", registered 59th. It only sets name and creation
    ''' option.
    ''' </summary>
    Public Class OpportunityTabsDataSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "OpportunityTabsData"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Terms", registered 60th, the first of the item and quotation run.
    ''' </summary>
    Public Class TermsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Terms"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ItemGroups", registered 61st, before Items at 62nd.
    ''' </summary>
    Public Class ItemGroupsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ItemGroups"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class


    ''' <summary>
    ''' Table class for "Items", registered 62nd. ItemPrices is registered separately at the very
    ''' end.
    ''' </summary>
    Public Class ItemsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Items"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Quotations", registered 63rd, ahead of QuotationItems and
    ''' QuotationDetailData.
    ''' </summary>
    Public Class QuotationsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Quotations"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "QuotationItems", registered 64th, with the default direction.
    ''' </summary>
    Public Class QuotationItemsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "QuotationItems"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "QuotationDetailFields", registered 7th, the first table added after the
    ''' opening lookup tables.
    ''' </summary>
    Public Class QuotationDetailFieldsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "QuotationDetailFields"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "QuotationDetailData", registered 65th, long after QuotationDetailFields.
    ''' </summary>
    Public Class QuotationDetailDataSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "QuotationDetailData"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "AccountAttachments", registered 66th, separate from the general Attachments
    ''' table.
    ''' </summary>
    Public Class AccountAttachmentsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "AccountAttachments"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "UserDefinedFields", registered 67th, with the drop-and-recreate option.
    ''' </summary>
    Public Class UserDefinedFieldsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "UserDefinedFields"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "OpportunityAttachments", registered 68th. It has no direction override.
    ''' </summary>
    Public Class OpportunityAttachmentsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "OpportunityAttachments"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Tasks", registered 69th, distinct from ActionPlanTasks.
    ''' </summary>
    Public Class TasksSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Tasks"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Activities", registered 70th, long after ActivityTypes at 5th.
    ''' </summary>
    Public Class ActivitiesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Activities"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Owners", registered 71st, separate from Ownership at 27th.
    ''' </summary>
    Public Class OwnersSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Owners"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ObjectAttachments", registered 72nd. It only sets name and creation option.
    ''' </summary>
    Public Class ObjectAttachmentsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ObjectAttachments"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Coords", registered 73rd. It is separate from DocumentCoords at 85th.
    ''' </summary>
    Public Class CoordsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Coords"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Relationships", registered 74th, before RelationshipTypes.
    ''' </summary>
    Public Class RelationshipsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Relationships"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "RelationshipTypes", registered 75th, with the default direction.
    ''' </summary>
    Public Class RelationshipTypesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "RelationshipTypes"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "DocumentItems", registered 76th, with the shared creation option.
    ''' </summary>
    Public Class DocumentItemsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "DocumentItems"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ObjectDetailData", registered 77th, after ObjectDetailFields at 8th.
    ''' </summary>
    Public Class ObjectDetailDataSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ObjectDetailData"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "UserTemplates", registered 9th, in the early block before Accounts.
    ''' </summary>
    Public Class UserTemplatesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "UserTemplates"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ObjectDetailFields", registered 8th, between QuotationDetailFields and
    ''' UserTemplates.
    ''' </summary>
    Public Class ObjectDetailFieldsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ObjectDetailFields"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Options", registered 78th. Its name is reported unchanged by GetTableNames.
    ''' </summary>
    Public Class OptionsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Options"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Orders", registered 79th, with the drop-and-recreate option.
    ''' </summary>
    Public Class OrdersSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Orders"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "SaleRegions", registered 80th. It keeps SyncTable's default direction.
    ''' </summary>
    Public Class SaleRegionsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "SaleRegions"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "NamedObjects", registered 81st, before ObjectTypes.
    ''' </summary>
    Public Class NamedObjectsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "NamedObjects"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ObjectTypes", registered 82nd, followed by the permissions and features
    ''' tables.
    ''' </summary>
    Public Class ObjectTypesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ObjectTypes"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ObjectPermissions", registered 83rd. It only sets name and creation option.
    ''' </summary>
    Public Class ObjectPermissionsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ObjectPermissions"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "ObjectFeatures", registered 84th, with the shared creation option.
    ''' </summary>
    Public Class ObjectFeaturesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ObjectFeatures"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "DocumentCoords", registered 85th, separate from Coords.
    ''' </summary>
    Public Class DocumentCoordsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "DocumentCoords"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "GeoLocation", registered 86th, with the default direction.
    ''' </summary>
    Public Class GeoLocationSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "GeoLocation"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class

    ''' <summary>
    ''' Table class for "ItemPrices", registered last at 91st by InitializeSyncTables. Apart from
    ''' its position, it is set up like the other download tables.
    ''' </summary>
    Public Class ItemPricesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "ItemPrices"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub


    End Class

    ''' <summary>
    ''' Table class for "CampaignElements", registered 87th, just before Campaigns.
    ''' </summary>
    Public Class CampaignElementsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "CampaignElements"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Campaigns", registered 88th, with the drop-and-recreate option.
    ''' </summary>
    Public Class CampaignsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Campaigns"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Cases", registered 89th. It has no direction override.
    ''' </summary>
    Public Class CasesSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Cases"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
    ''' <summary>
    ''' Table class for "Leads", registered 90th, the last before ItemPrices. It keeps SyncTable's
    ''' default direction.
    ''' </summary>
    Public Class LeadsSyncTable
        Inherits SyncTable
        Public Sub New()
            Me.InitializeTableOptions()
        End Sub
        <System.Diagnostics.DebuggerNonUserCode()> _
        Private Sub InitializeTableOptions()
            Me.TableName = "Leads"
            Me.CreationOption = TableCreationOption.DropExistingOrCreateNewTable
        End Sub
    End Class
End Class
