' Opportunity is a CSLA business object for one opportunity record. It combines scalar fields read
' from a data reader with many child collections, each fetched on first property access and left
' Nothing until then. IsValid, IsDirty and UpdateChildren look only at collections already loaded,
' so untouched children cost no database work. Contact, account, product and sales-stage details
' are cached from GlobalCache through Ensure helpers and dropped when the matching id changes.
' Whenever document items exist, Amount and Cost are recomputed from them. Saving runs
' SolidifyUpdate, FillParameters, the table write and then UpdateChildren, in that order.
#Region " Imports "

Imports WellaBex.Assertions
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports WellaBex.DAL
Imports System.ComponentModel
Imports Csla
Imports Csla.Data
Imports Csla.Validation
Imports WellaBex.IntegrationServices
Imports BO = WellaBex.BusinessLayer.BusinessObjects

#End Region

<Serializable()> _
<ObjectTypeAttribute(KnownObjectType.Opportunity)> _
Partial Public NotInheritable Class Opportunity
    Inherits ClarityObjectCsla(Of Opportunity)
    Implements IDetailData, IContactTasksContainer, IDocumentObject, IOpportunity, IHasContactName, IHasOwner, INoteContainer, IInitializableWithAccountAndContact, IContactRefObject, IAccountRefObject, ILeadRefObject

#Region " Business Methods "

    ''' <summary>
    ''' With forceLoad the DetailDatas getter runs, so detail data is fetched if needed. Without it
    ''' only an already-loaded _detailDatas is returned, and an empty list comes back when none was
    ''' loaded. This lets a caller list extended fields without a database read.
    ''' </summary>
    Protected Overrides Function GetExtendedFields(ByVal forceLoad As Boolean) As IEnumerable(Of IExtendedField)
        Dim result As New List(Of IExtendedField)
        If forceLoad Then
            result.AddRange(DetailDatas)
        Else
            If Not _detailDatas Is Nothing Then
                result.AddRange(_detailDatas)
            End If
        End If
        Return result
    End Function

#End Region

#Region " Propert Implementation "

    ''' <summary>
    ''' IHasDocumentNumber gets its date from EnteredDate, whose getter strips the time part.
    ''' </summary>
    Public ReadOnly Property DocumentDate() As Date Implements IHasDocumentNumber.DocumentDate
        Get
            Return EnteredDate
        End Get
    End Property

    ''' <summary>
    ''' A Nothing lead clears the lead id. Otherwise the lead's id is taken, and its source is
    ''' copied only when that source is non-empty and either this opportunity has no source yet or
    ''' the lead has a real id. Example: own source S1, lead with empty id and source S2 keeps S1;
    ''' the same lead with a non-empty id replaces S1 with S2. The LeadID change is raised even when
    ''' the id did not change.
    ''' </summary>
    Public Sub SetLead(ByVal lead As ILeadRefObject) Implements ILeadRefObject.SetLead
        If lead Is Nothing Then
            _leadID = Guid.Empty
        Else
            _leadID = lead.LeadID
            If LeadSourceID = Guid.Empty OrElse lead.LeadID <> Guid.Empty Then
                If lead.LeadSourceID <> Guid.Empty Then
                    LeadSourceID = lead.LeadSourceID
                End If
            End If
        End If
        ' в БД нет связи в обратную сторону. Просто нужно присвоить leadid и вернуть опп
        PropertyHasChanged("LeadID")
    End Sub

    ''' <summary>
    ''' Descriptors come from the same cached detail-field list that FetchDetailDatasFromDb and
    ''' CloneDetailsFrom use to build detail rows, so descriptors and detail data line up by field.
    ''' </summary>
    Public Overrides ReadOnly Property FieldDescriptors() As System.Collections.Generic.IEnumerable(Of IDescriptorInfo)
        Get
            Return GlobalCache.Instance.GetOpportunitiesDetailFieldList(False).Cast(Of IDescriptorInfo)()
        End Get
    End Property

    Public ReadOnly Property ObjectTypeId() As ObjectTypeID Implements IObjectMoniker.ObjectTypeId
        Get
            Return ObjectTypeID.OpportunityID
        End Get
    End Property


    ''' <summary>
    ''' Reading DetailDatas, OptionDatas, TabDatas and Items through their properties forces each
    ''' lazy fetch, so enumerating children loads them from the database. The items collection is
    ''' added as a single editable object rather than item by item.
    ''' </summary>
    Protected Overrides Function EnumChildEditableObjects() As System.Collections.Generic.IEnumerable(Of IEditableObject)
        Dim childrens = New List(Of IEditableObject)
        childrens.AddRange(Me.DetailDatas.OfType(Of IEditableObject))
        childrens.AddRange(Me.OptionDatas.OfType(Of IEditableObject))
        childrens.AddRange(Me.TabDatas.OfType(Of IEditableObject))
        childrens.Add(Me.Items)
        Return childrens
    End Function

    Protected Overrides Function CoreConvert() As Opportunity

        Return Me

    End Function

    ''' <summary>
    ''' Declared WithEvents so that _items_ListChanged is attached automatically whenever FetchItems
    ''' assigns a new collection.
    ''' </summary>
    Friend WithEvents _items As DocumentItems = Nothing

    Public ReadOnly Property Items() As DocumentItems
        Get

            ' Items are loaded once; later reads return the same collection until the object is
            ' discarded.
            If _items Is Nothing Then
                FetchItems()
            End If

            Return _items
        End Get
    End Property

    ''' <summary>
    ''' Reading Items here triggers the item fetch when it has not happened yet.
    ''' </summary>
    Public Function ItemsHasData() As Boolean Implements BO.IOpportunity.ItemsHasData
        Return Me.Items.Any
    End Function

    Public ReadOnly Property TaskContainer() As IContactTasksContainer Implements BO.IOpportunity.TaskContainer
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' When tasks are cached their count is used. Otherwise an Exists-mode query runs, and its
    ''' result is not stored, so _tasks stays Nothing and a later GetTasks still loads the full
    ''' records.
    ''' </summary>
    Public Function TaskContainerHasData() As Boolean Implements BO.IOpportunity.TaskContainerHasData
        If Not Me._tasks Is Nothing Then
            Return Me._tasks.Any
        Else
            Return Me.GetTasks(FillRecordParameters.Exists).Any
        End If
    End Function

    ''' <summary>
    ''' Items are read with the default currency format. AssignDocument links the collection back to
    ''' this opportunity, which item-based totals rely on.
    ''' </summary>
    Private Sub FetchItems()

        Dim defaultFormat = CurrencyFormat.DefaultCurrency

        Using selcmd As New SafeExclusiveDataReader(TDocumentItems.SelectAllByDocID(Me.OpportunityID, 0))

            _items = DocumentItems.GetDocumentItems(selcmd, defaultFormat)
            _items.AssignDocument(Me)

        End Using

    End Sub

#Region " Constructor "

    ''' <summary>
    ''' Lightweight child built from a title alone: it is marked as a child and as old so it is not
    ''' treated as a pending insert. This is the only shown place that sets _isLoading to True.
    ''' </summary>
    Friend Sub New(ByVal data As String)

        _isLoading = True
        _title = data
        Me.MarkAsChild()
        Me.MarkOld(True)

    End Sub

    ''' <summary>
    ''' Kept private so instances come from the factory methods and DataPortal; CSLA needs a
    ''' parameterless constructor for Create and Fetch.
    ''' </summary>
    Private Sub New()
        ' require use of factory methods
    End Sub

    ''' <summary>
    ''' Child instance filled from the current reader row. The extFields list and getRecord mode
    ''' decide how many columns FetchObject reads.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader, ByVal extFields() As DatabaseFieldInfo, ByVal getRecord As FillRecordParameters)

        Me.MarkAsChild()
        FetchObject(reader, Nothing, extFields, getRecord)

    End Sub

#End Region

#Region " Private Properties "

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return OpportunityID
        End Get
    End Property

    Public Overrides ReadOnly Property Creation() As Date
        Get
            Return _creationDate
        End Get
    End Property

    ''' <summary>
    ''' The setter assigns without raising a change notification, so setting LastEdit does not make
    ''' the object dirty.
    ''' </summary>
    Public Overrides Property LastEdit() As Date
        Get
            Return _lastEdit
        End Get
        Set(ByVal value As Date)
            _lastEdit = value
        End Set
    End Property

    Public ReadOnly Property IsLoading() As Boolean Implements BO.IOpportunity.IsLoading, IDetailData.IsLoading
        Get
            Return _isLoading
        End Get
    End Property


    ''' <summary>
    ''' Own text fields are checked first, with the close date formatted as a long date in the
    ''' current culture. Then the cached contact, product and account are resolved and searched in
    ''' turn, returning at the first match. EnsurePartner and EnsureProduct fall back to empty
    ''' infos; EnsureAccount can leave _account Nothing, hence the checks.
    ''' </summary>
    Public Overrides Function ContainsText(ByVal text As String) As Boolean
        If ContainsText(text, _title, _closeDate.ToLongDateString(), _description, _nextStep, LeadSourceName) Then
            Return True
        End If
        EnsurePartner()
        If Not _partner Is Nothing AndAlso _partner.ContainsText(text) Then
            Return True
        End If
        EnsureProduct()
        If Not _product Is Nothing AndAlso _product.ContainsText(text) Then
            Return True
        End If
        EnsureAccount()
        If Not _account Is Nothing AndAlso _account.ContainsText(text) Then
            Return True
        End If

        Return False

    End Function

#End Region

#Region " Public Properties "

    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property OpportunityID() As Guid Implements IOpportunity.OpportunityID, BO.IOpportunity.OpportunityID
        Get
            Return _opportunityId
        End Get
    End Property

    Public Property FormID() As Guid Implements IOpportunity.FormID
        Get
            Return _formID
        End Get
        Set(ByVal value As Guid)
            ' Notifies only on a real change, so assigning the same id leaves the object clean.
            If _formID <> value Then
                _formID = value
                PropertyHasChanged("FormID")
            End If
        End Set
    End Property

    Public Property CampaignId() As Guid Implements BO.IOpportunity.CampaignId
        Get
            Return _campaignId
        End Get
        Set(ByVal value As Guid)
            ' CampaignName is derived from this id, so both names are raised to refresh any bound
            ' display.
            If _campaignId <> value Then
                _campaignId = value
                PropertyHasChanged("CampaignId")
                PropertyHasChanged("CampaignName")
            End If
        End Set
    End Property

    Public ReadOnly Property CampaignName() As String Implements BO.IOpportunity.CampaignName
        Get
            ' Looked up in the cached campaign list on every read; nothing is stored locally.
            Return GlobalCache.Instance.GetCampaignList().GetName(CampaignId)
        End Get
    End Property

    Public Property Title() As String Implements IOpportunity.Title, BO.IOpportunity.Title
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            ' The comparison below runs after BizUtils.AdjustValue with a limit of 128, and the
            ' Title rule in AddSharedCommonRules requires a non-empty value.
            BizUtils.AdjustValue(value, 128)
            If _title <> value Then
                _title = value
                PropertyHasChanged("Title")
            End If
        End Set
    End Property

    Public Property EnteredDate() As Date Implements IOpportunity.EnteredDate, BO.IOpportunity.EnteredDate
        Get
            ' The getter returns the date part only, but the setter compares the full value.
            ' Example: stored 10:00 and set 15:00 on the same day raises EnteredDate although the
            ' getter gives the same date; FillParameters also saves only the date part.
            Return _enteredDate.Date
        End Get
        Set(ByVal value As Date)
            If _enteredDate <> value Then
                _enteredDate = value
                PropertyHasChanged("EnteredDate")
            End If
        End Set
    End Property

    Public Property CloseDate() As Date Implements IOpportunity.CloseDate, BO.IOpportunity.CloseDate
        Get
            ' Same date-only read as EnteredDate; the time part stays in _closeDate until
            ' FillParameters strips it on save.
            Return _closeDate.Date
        End Get
        Set(ByVal value As Date)
            If _closeDate <> value Then
                _closeDate = value
                PropertyHasChanged("CloseDate")
            End If
        End Set
    End Property

    Private ReadOnly Property IHasDocumentNumberAmount() As Decimal Implements IHasDocumentNumber.Amount
        Get
            Return Amount
        End Get
    End Property

    ''' <summary>
    ''' Without items the value is stored as given. When items exist (CalculatedCost) the caller's
    ''' value is ignored and replaced by the items' total, with a change raised only if that total
    ''' differs. Example: items total 150, stored 100, caller sets 999: 150 is stored and Amount is
    ''' raised.
    ''' </summary>
    Public Property Amount() As Decimal Implements IOpportunity.Amount, BO.IOpportunity.Amount
        Get
            Return _amount
        End Get
        Set(ByVal value As Decimal)
            Dim propHasChanged As Boolean = (_amount <> value)
            If CalculatedCost Then
                value = Me.Items.CalculateTotal()
                propHasChanged = False
                If value <> _amount Then
                    propHasChanged = True
                End If
            End If
            If propHasChanged Then
                _amount = value
                PropertyHasChanged("Amount")
            End If
        End Set
    End Property

    Public Property Cost() As Decimal Implements IOpportunity.Cost, BO.IOpportunity.Cost
        Get
            ' A negative stored cost is corrected on read by assigning 0 through the setter. With
            ' no items this stores 0 and raises Cost; with items the setter substitutes the items'
            ' cost instead. Example: _cost -5 and no items: the getter stores 0, raises the change
            ' and returns 0.
            If _cost < 0 Then
                Me.Cost = 0
            End If
            Return _cost
        End Get
        Set(ByVal value As Decimal)
            ' Same rule as Amount: with items present the incoming value is replaced by the items'
            ' cost, and the change is raised only if that differs from _cost.
            Dim propHasChanged As Boolean = (_cost <> value)
            If CalculatedCost Then
                value = Me.Items.CalculateCost()
                propHasChanged = False
                If _cost <> value Then
                    propHasChanged = True
                End If
            End If
            If propHasChanged Then
                _cost = value
                PropertyHasChanged("Cost")
            End If
        End Set
    End Property

    Public Shared ReadOnly Property Supported_Cost() As Boolean
        Get
            ' When this flag is off, FetchObject never reads the Cost column, so _cost keeps
            ' whatever value it had.
            Return TOpportunities.SUPPORTS_COST
        End Get
    End Property

    ''' <summary>
    ''' First drops a cached contact whose id no longer matches, then loads from the global cache
    ''' when a contact id is set, and finally falls back to ContactInfo.Empty. ContactPhone,
    ''' ContactEmail, ContactFax, ContactName and IsValid read _partner right after this call with
    ''' no Nothing check.
    ''' </summary>
    Private Sub EnsurePartner()
        If Not _partner Is Nothing AndAlso _partner.ContactId <> _contactId Then
            _partner = Nothing
        End If
        If _partner Is Nothing AndAlso _contactId <> Guid.Empty Then
            _partner = GlobalCache.Instance.GetContactInfo(_contactId)
        End If
        If _partner Is Nothing Then
            _partner = ContactInfo.Empty
        End If
    End Sub

    Public ReadOnly Property PartnerName() As String Implements BO.IOpportunity.PartnerName
        Get
            EnsurePartner()
            If _partner Is Nothing Then
                Return ""
            End If
            Return _partner.ContactFullName
        End Get
    End Property

    Public ReadOnly Property PartnerOwnerID() As Guid Implements BO.IOpportunity.PartnerOwnerID
        Get
            ' priority 1. для сделки, р владелец. Etc.
            If Me.OwnerId <> Guid.Empty Then
                ' Example: with no opportunity owner and a contact owned by user U, U is returned.
                ' With neither, the account's owner is returned, which is Guid.Empty when there is
                ' no account.
                Return Me.OwnerId
            End If

            EnsurePartner()
            ' priority 2 - владелец контакта
            If Not _partner Is Nothing AndAlso _partner.OwnerId <> Guid.Empty Then
                Return _partner.OwnerId
            End If

            ' priority 3 - owner аккаунта
            Return AccountOwner
        End Get
    End Property

    Public ReadOnly Property Partner() As ContactName Implements BO.IOpportunity.Partner
        Get
            EnsurePartner()
            If _partner Is Nothing Then
                Return WellaBex.BusinessLayer.ContactName.Empty
            End If
            Return _partner.ContactName
        End Get
    End Property

    Public Property OwnerId() As Guid Implements IOpportunity.OwnerId, BO.IOpportunity.OwnerId, IHasOwner.OwnerId
        Get
            Return _ownerID
        End Get
        Set(ByVal value As Guid)
            If _ownerID <> value Then
                _ownerID = value
                PropertyHasChanged("OwnerID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Relies on EnsurePartner always assigning _partner, which is why no Nothing check appears
    ''' here or in ContactEmail and ContactFax.
    ''' </summary>
    Public ReadOnly Property ContactPhone() As String Implements BO.IOpportunity.ContactPhone
        Get
            EnsurePartner()
            Return _partner.Phone
        End Get
    End Property

    Public ReadOnly Property ContactEmail() As String Implements BO.IOpportunity.ContactEmail
        Get
            EnsurePartner()
            Return _partner.Email
        End Get
    End Property

    Public ReadOnly Property ContactFax() As String Implements BO.IOpportunity.ContactFax
        Get
            EnsurePartner()
            Return _partner.Fax
        End Get
    End Property

    ''' <summary>
    ''' The cached contact is dropped only when it belongs to another contact. The next
    ''' EnsurePartner reloads it, so name, phone and owner follow the new id.
    ''' </summary>
    Public Property ContactId() As Guid Implements IOpportunity.ContactId, BO.IOpportunity.ContactId
        Get
            Return _contactId
        End Get
        Set(ByVal value As Guid)
            If _contactId <> value Then
                _contactId = value
                If Not _partner Is Nothing AndAlso _partner.ContactId <> value Then
                    _partner = Nothing
                End If
                PropertyHasChanged("ContactId")
            End If
        End Set
    End Property

    Public Property Description() As String Implements IOpportunity.Description, BO.IOpportunity.Description
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            ' Nothing is normalized to an empty string, so a stored Nothing and an empty string
            ' count as the same value and raise no change.
            If value Is Nothing Then : value = String.Empty : End If
            If _description <> value Then
                _description = value
                PropertyHasChanged("Description")
            End If
        End Set
    End Property

    Public Property NextStep() As String Implements BO.IOpportunity.NextStep
        Get
            Return _nextStep
        End Get
        Set(ByVal value As String)
            ' Same Nothing-to-empty normalization as Description.
            If value Is Nothing Then : value = String.Empty : End If
            If _nextStep <> value Then
                _nextStep = value
                PropertyHasChanged("NextStep")
            End If
        End Set
    End Property

    Public Property LeadSourceID() As Guid Implements BO.IOpportunity.LeadSourceID, IHasLeadSource.LeadSourceID
        Get
            Return _leadSourceId
        End Get
        Set(ByVal value As Guid)
            ' LeadSourceName is resolved from this id, so both notifications are raised together.
            If _leadSourceId <> value Then
                _leadSourceId = value
                PropertyHasChanged("LeadSourceId")
                PropertyHasChanged("LeadSourceName")
            End If
        End Set
    End Property

    Public Property SalesStageId() As Guid Implements BO.IOpportunity.SalesStageId
        Get
            Return _salesStageId
        End Get
        Set(ByVal value As Guid)
            ' The cached stage is cleared on every change. EnsureSalesStage then looks it up
            ' again, so the name, probability and stage flags follow the new id.
            If _salesStageId <> value Then
                _salesStageId = value
                _salesStage = Nothing
                PropertyHasChanged("SalesStageId")
            End If
        End Set
    End Property

    Public Property ProductId() As Guid Implements BO.IOpportunity.ProductId
        Get
            Return _productId
        End Get
        Set(ByVal value As Guid)
            ' Clearing _product is the only way a cached product is replaced, because
            ' EnsureProduct does not compare ids.
            If _productId <> value Then
                _productId = value
                _product = Nothing
                PropertyHasChanged("ProductId")
            End If
        End Set
    End Property

    Public Property AccountId() As Guid Implements IOpportunity.AccountId, BO.IOpportunity.AccountId
        Get
            Return _accountId
        End Get
        Set(ByVal value As Guid)
            ' The cached account info is dropped only on an id mismatch; EnsureAccount reloads it
            ' on the next address or owner read.
            If _accountId <> value Then
                _accountId = value
                If Not _account Is Nothing AndAlso _account.AccountId <> value Then
                    _account = Nothing
                End If
                PropertyHasChanged("AccountId")
            End If
        End Set
    End Property

    Public ReadOnly Property DecisionCriteries() As DecisionCriteries Implements IOpportunity.DecisionCriteries, BO.IOpportunity.DecisionCriteries
        Get
            ' Loaded once from the decision-criteria table for this opportunity id. The
            ' collections below follow the same fetch-on-first-read pattern.
            If _decisionCriteries Is Nothing Then
                FetchDecisionCriteries()
            End If
            Return _decisionCriteries
        End Get
    End Property

    Public Function DecisionCriteriesHasData() As Boolean Implements BO.IOpportunity.DecisionCriteriesHasData
        Return Me.DecisionCriteries.Any
    End Function

    Public ReadOnly Property ChangeDrivers() As IList(Of ChangeDriver) Implements BO.IOpportunity.ChangeDrivers
        Get
            If _changeDrivers Is Nothing Then
                FetchChangeDrivers()
            End If
            Return _changeDrivers
        End Get
    End Property

    Public Function ChangeDriversHasData() As Boolean Implements BO.IOpportunity.ChangeDriversHasData
        Return Me.ChangeDrivers.Any
    End Function

    Public ReadOnly Property DecisionTeamMembers() As DecisionTeamMembers Implements IOpportunity.TeamMembers, BO.IOpportunityDecision.DecisionTeamMembers
        Get
            If _teamMembers Is Nothing Then
                FetchDecisionTeamMembers()
            End If
            Return _teamMembers
        End Get
    End Property

    Public Function DecisionTeamMembersHasData() As Boolean Implements BO.IOpportunityDecision.DecisionTeamMembersHasData
        Return Me.DecisionTeamMembers.Any
    End Function

    Public ReadOnly Property CompetitorEvaluations() As CompetitorEvaluations Implements IOpportunity.CompetitorEvaluations, BO.IOpportunity.CompetitorEvaluations
        Get
            If _competitorEvaluations Is Nothing Then
                FetchCompetitorEvaluations()
            End If
            Return _competitorEvaluations
        End Get
    End Property

    Public Function CompetitorEvaluationsHasData() As Boolean Implements BO.IOpportunity.CompetitorEvaluationsHasData
        Return Me.CompetitorEvaluations.Any
    End Function

    ''' <summary>
    ''' A new DataTable is built on every read, so changes to it are not kept. Rows come first from
    ''' decision criteria, then change drivers, then competitor evaluations, and reading those
    ''' properties loads all three collections. For evaluations the account name fills the Who
    ''' column and the position fills Issue.
    ''' </summary>
    Public ReadOnly Property UniqueAdvantages() As DataTable Implements IOpportunity.UniqueAdvantages

        Get

            Dim result As New DataTable()

            With result.Columns

                .AddRange(New DataColumn() {New DataColumn("Who"), New DataColumn("Issue"), New DataColumn("UniqueAdvantage"), New DataColumn("Rank", GetType(Integer))})

            End With

            For Each crit As DecisionCriteria In Me.DecisionCriteries

                result.Rows.Add(crit.TeamMember, crit.Description, crit.UniqueAdvantage, crit.Rank)

            Next

            For Each drv As ChangeDriver In ChangeDrivers

                result.Rows.Add(drv.TeamMember, drv.Description, drv.UniqueAdvantage, drv.Rank)

            Next

            For Each compEval As CompetitorEvaluation In CompetitorEvaluations

                result.Rows.Add(compEval.AccountName, compEval.Position, compEval.UniqueAdvantage, compEval.Rank)

            Next
            Return result
        End Get

    End Property

    Public Function UniqueAdvantagesHasData() As Boolean Implements BO.IOpportunity.UniqueAdvantagesHasData

        ' This builds the whole table, and so loads three collections, just to test whether any of
        ' them has at least one entry.
        Return Me.UniqueAdvantages.Rows.Count > 0

    End Function

    ''' <summary>
    ''' DecProcess, AppProcess and CloseSteps share the Processes type; only the ProcessTypeEnum
    ''' passed by their fetch methods tells them apart.
    ''' </summary>
    Public ReadOnly Property DecProcess() As Processes Implements IOpportunity.DecProcess
        Get
            If _decProcess Is Nothing Then
                FetchDecProcess()
            End If
            Return _decProcess
        End Get
    End Property

    Public Function DecProcessHasData() As Boolean Implements BO.IOpportunityDecision.DecProcessHasData
        Return Me.DecProcess.Any
    End Function

    Public ReadOnly Property AppProcess() As Processes Implements IOpportunity.AppProcess
        Get
            If _appProcess Is Nothing Then
                FetchAppProcess()
            End If
            Return _appProcess
        End Get
    End Property

    Public Function AppProcessHasData() As Boolean Implements BO.IOpportunityDecision.AppProcessHasData
        Return Me.AppProcess.Any
    End Function

    Public ReadOnly Property CloseSteps() As Processes Implements IOpportunity.CloseSteps
        Get
            If _closeSteps Is Nothing Then
                FetchCloseSteps()
            End If
            Return _closeSteps
        End Get
    End Property

    Public Function CloseStepsHasData() As Boolean Implements BO.IOpportunityDecision.CloseStepsHasData
        Return Me.CloseSteps.Any
    End Function

    Public ReadOnly Property OptionDatas() As OpportunityOptionDatas
        Get
            If _optionDatas Is Nothing Then
                FetchOptionDatas()
            End If
            Return _optionDatas
        End Get
    End Property

    Public ReadOnly Property DetailDatas() As OpportunityDetailDatas Implements IOpportunity.DetailDatas
        Get
            ' Passing Nothing makes FetchDetailDatas read from the database, or build blank values
            ' when the object is new.
            If _detailDatas Is Nothing Then
                FetchDetailDatas(Nothing)
            End If
            Return _detailDatas
        End Get
    End Property

    Public ReadOnly Property TabDatas() As OpportunityTabDatas
        Get
            If _tabDatas Is Nothing Then
                FetchTabDatas()
            End If
            Return _tabDatas
        End Get
    End Property

    Public ReadOnly Property Notes() As OpportunityNotes Implements BO.IOpportunity.Notes
        Get
            If _notes Is Nothing Then
                ' Notes are always fetched in Full mode.
                FetchNotes(FillRecordParameters.Full)
            End If
            Return _notes
        End Get
    End Property

    ''' <summary>
    ''' The texts of the opportunity's notes, one per line, as a converted sale or quotation takes them.
    ''' </summary>
    Public ReadOnly Property NotesAsText() As String
        Get
            ' Empty and Nothing notes are skipped, so notes "a", "" and "b" give "a" and "b" on
            ' two lines with no blank line between.
            Return String.Join(Environment.NewLine, (From n As OpportunityNote In Notes Where Not String.IsNullOrEmpty(n.Note) Select n.Note).ToArray())
        End Get
    End Property

    Public Function NotesHasData() As Boolean Implements BO.IOpportunity.NotesHasData
        Return Me.Notes.Any()
    End Function

    ''' <summary>
    ''' The most recent note by its date; Nothing when the opportunity has none.
    ''' </summary>
    Public ReadOnly Property LastNote() As OpportunityNote
        Get
            ' Sorting is stable, so among notes with the same date the one that comes first in
            ' Notes is returned. Reading this loads Notes.
            Return Me.Notes.OrderByDescending(Function(note) note.NoteDate).FirstOrDefault()
        End Get
    End Property

    Public ReadOnly Property AttachmentsLegacy() As OpportunityAttachments Implements IOpportunity.AttachmentsLegacy
        Get
            ' EnsureLoadInSync is called before Data so the legacy attachment collection is fully
            ' available when it is returned.
            _attachmentsAsync.EnsureLoadInSync()
            Return _attachmentsAsync.Data
        End Get
    End Property

    Public Function AttachmentsLegacyHasData() As Boolean
        ' DataIfInitialized avoids forcing a load: a loaded list is counted, otherwise an
        ' existence query against the legacy attachments table answers.
        Dim list = _attachmentsAsync.DataIfInitialized
        If Not list Is Nothing Then
            Return list.Any
        Else
            Return TOpportunityAttachments.ExistsByParent(OpportunityID)
        End If
    End Function


    Public ReadOnly Property Attachments() As IAttachmentsCollectionWrapper
        Get
            ' Both attachment sources are loaded before the combined wrapper is handed out.
            _attachmentsAsync.EnsureLoadInSync()
            _objectAttachmentsAsync.EnsureLoadInSync()
            Return attachmentsWrapper
        End Get
    End Property

    ''' <summary>
    ''' Loaded lists are checked first and need no database access. An existence query runs only for
    ''' a source that is not yet loaded. Object attachments are queried before legacy ones, and the
    ''' first hit returns True.
    ''' </summary>
    Public Function AttachmentsHasData() As Boolean Implements BO.IOpportunity.AttachmentsHasData
        Dim list = _attachmentsAsync.DataIfInitialized
        If Not (list Is Nothing) AndAlso list.Any Then
            Return True
        End If
        Dim objectAttachments = _objectAttachmentsAsync.DataIfInitialized
        If Not (objectAttachments Is Nothing) AndAlso objectAttachments.Any Then
            Return True
        End If
        If objectAttachments Is Nothing AndAlso TObjectAttachments.ExistsByParent(Me.OpportunityID, Me.ObjectTypeId) Then
            Return True
        End If
        If list Is Nothing AndAlso TOpportunityAttachments.ExistsByParent(Me.OpportunityID) Then
            Return True
        End If
        Return False
    End Function

    Public Overrides ReadOnly Property IsValid() As Boolean
        Get

            ' Reading IsValid has a side effect: when no account is set but a contact is, the
            ' contact's account id is copied in through the AccountId setter, raising a change.
            ' This runs before the rules so the account is filled in before validation.
            If AccountId = Guid.Empty AndAlso ContactId <> Guid.Empty Then
                EnsurePartner()
                AccountId = _partner.AccountId
            End If

            ' Base rules are checked first. Each child collection below is consulted only if it
            ' was loaded, since an unloaded one has not been changed through this object.
            If Not MyBase.IsValid Then
                Return False
            End If

            If Not _items Is Nothing Then
                If Not _items.IsValid Then
                    Return False
                End If
            End If

            If Not _decisionCriteries Is Nothing Then
                If Not _decisionCriteries.IsValid Then
                    Return False
                End If
            End If

            If Not _changeDrivers Is Nothing Then
                If Not _changeDrivers.IsValid Then
                    Return False
                End If
            End If

            If Not _optionDatas Is Nothing Then
                If Not _optionDatas.IsValid Then
                    Return False
                End If
            End If

            If Not _detailDatas Is Nothing Then
                If Not _detailDatas.IsValid Then
                    Return False
                End If
            End If

            If Not _tabDatas Is Nothing Then
                If Not _tabDatas.IsValid Then
                    Return False
                End If
            End If

            If Not _notes Is Nothing Then
                If Not _notes.IsValid Then
                    Return False
                End If
            End If

            If Not _decProcess Is Nothing Then
                If Not _decProcess.IsValid Then
                    Return False
                End If
            End If

            If Not _appProcess Is Nothing Then
                If Not _appProcess.IsValid Then
                    Return False
                End If
            End If

            If Not _closeSteps Is Nothing Then
                If Not _closeSteps.IsValid Then
                    Return False
                End If
            End If

            If Not _teamMembers Is Nothing Then
                If Not _teamMembers.IsValid Then
                    Return False
                End If
            End If

            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            ' The object's own dirty state short-circuits. Otherwise each loaded child is asked in
            ' turn, and unloaded children count as clean.
            If Not MyBase.IsDirty Then
                If Not _items Is Nothing Then
                    If _items.IsDirty Then
                        Return True
                    End If
                End If
                If Not _decisionCriteries Is Nothing Then
                    If _decisionCriteries.IsDirty Then
                        Return True
                    End If
                End If
                If Not _changeDrivers Is Nothing Then
                    If _changeDrivers.IsDirty Then
                        Return True
                    End If
                End If
                If Not _optionDatas Is Nothing Then
                    If _optionDatas.IsDirty Then
                        Return True
                    End If
                End If
                If Not _detailDatas Is Nothing Then
                    If _detailDatas.IsDirty Then
                        Return True
                    End If
                End If
                If Not _tabDatas Is Nothing Then
                    If _tabDatas.IsDirty Then
                        Return True
                    End If
                End If
                If Not _notes Is Nothing Then
                    If _notes.IsDirty Then
                        Return True
                    End If
                End If
                If Not _decProcess Is Nothing Then
                    If _decProcess.IsDirty Then
                        Return True
                    End If
                End If
                If Not _appProcess Is Nothing Then
                    If _appProcess.IsDirty Then
                        Return True
                    End If
                End If
                If Not _closeSteps Is Nothing Then
                    If _closeSteps.IsDirty Then
                        Return True
                    End If
                End If
                If Not _teamMembers Is Nothing Then
                    If _teamMembers.IsDirty Then
                        Return True
                    End If
                End If
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Protected Overrides Function GetIdValue() As Object
        ' CSLA uses this value as the object's identity, so two instances with the same
        ' opportunity id compare by that id.
        Return _opportunityId
    End Function


    ''' <summary>
    ''' Unlike EnsurePartner, this can leave _account Nothing when no account id is set or the cache
    ''' has no entry, so every caller checks for Nothing.
    ''' </summary>
    Private Sub EnsureAccount()
        If Not _account Is Nothing AndAlso _account.AccountId <> _accountId Then
            _account = Nothing
        End If
        If _account Is Nothing AndAlso _accountId <> Guid.Empty Then
            _account = GlobalCache.Instance.GetAccountInfo(_accountId)
        End If
    End Sub

    Public ReadOnly Property AccountName() As String Implements BO.IOpportunity.AccountName
        Get
            EnsureAccount()
            If _account Is Nothing Then
                Return ""
            End If
            Return _account.Name
        End Get
    End Property

    ''' <summary>
    ''' Loads once and caches even for an empty product id, falling back to ProductInfo.Empty. A
    ''' cached product is kept until the ProductId setter clears it, because ids are not compared
    ''' here.
    ''' </summary>
    Private Sub EnsureProduct()
        If _product Is Nothing Then
            _product = GlobalCache.Instance.GetProductInfo(_productId)
            If _product Is Nothing Then
                _product = WellaBex.BusinessLayer.ProductInfo.Empty
            End If
        End If
    End Sub

    Public ReadOnly Property ProductName() As String Implements BO.IOpportunity.ProductName
        Get
            EnsureProduct()
            If _product Is Nothing Then
                Return ""
            End If
            Return _product.Name
        End Get
    End Property


    ''' <summary>
    ''' Linear search of the cached stage list. When the id is empty or not found, _salesStage stays
    ''' Nothing and the search runs again on the next call.
    ''' </summary>
    Private Sub EnsureSalesStage()
        If _salesStage Is Nothing AndAlso _salesStageId <> Guid.Empty Then
            _salesStage = GlobalCache.Instance.GetSaleStages().FirstOrDefault(Function(x) x.SalesStageId = Me._salesStageId)
        End If
    End Sub

    Public ReadOnly Property SalesStageName() As String Implements BO.IOpportunity.SalesStageName
        Get
            EnsureSalesStage()
            If _salesStage Is Nothing Then
                Return ""
            End If
            Return _salesStage.Name
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 with no stage, which makes AmountWithProbability zero.
    ''' </summary>
    Public ReadOnly Property SalesStageProbability() As Double Implements BO.IOpportunity.SalesStageProbability
        Get
            EnsureSalesStage()
            If _salesStage Is Nothing Then
                Return 0
            End If
            Return _salesStage.Probability
        End Get
    End Property


    Public ReadOnly Property AmountWithProbability() As Decimal Implements BO.IOpportunity.AmountWithProbability
        Get
            ' The probability is treated as a percentage. Example: Amount 2000 at a stage
            ' probability of 25 gives 2000 × 0.25 = 500.
            Return Me.Amount * CDec(Me.SalesStageProbability / 100.0)
        End Get
    End Property

    Public ReadOnly Property LeadSourceName() As String Implements BO.IOpportunity.LeadSourceName
        Get
            Return GlobalCache.Instance.GetLeadSourceName(Me)
        End Get
    End Property

    Public ReadOnly Property IsLead() As Boolean Implements ISalesStage.IsLead
        Get
            ' With no resolvable stage each stage flag below is False.
            EnsureSalesStage()
            If _salesStage Is Nothing Then
                Return False
            End If
            Return _salesStage.IsLead
        End Get
    End Property

    Public ReadOnly Property IsWon() As Boolean Implements ISalesStage.IsWon
        Get
            EnsureSalesStage()
            If _salesStage Is Nothing Then
                Return False
            End If
            Return _salesStage.IsWon
        End Get
    End Property

    Public ReadOnly Property IsNoDecision() As Boolean Implements ISalesStage.IsNoDecision
        Get
            EnsureSalesStage()
            If _salesStage Is Nothing Then
                Return False
            End If
            Return _salesStage.IsNoDecision
        End Get
    End Property

    Public ReadOnly Property IsLost() As Boolean Implements ISalesStage.IsLost
        Get
            EnsureSalesStage()
            If _salesStage Is Nothing Then
                Return False
            End If
            Return _salesStage.IsLost
        End Get
    End Property

    Public ReadOnly Property IsActive() As Boolean Implements ISalesStage.IsActive
        Get
            ' With no stage all four flags are False, so the opportunity counts as active. The
            ' non-short-circuit And evaluates every flag. A lead stage is neither active nor
            ' inactive, because IsInactive leaves out IsLead.
            Return Not IsLead And Not IsWon And Not IsNoDecision And Not IsLost
        End Get
    End Property

    Public ReadOnly Property IsInactive() As Boolean Implements ISalesStage.IsInactive
        Get
            Return IsWon Or IsNoDecision Or IsLost
        End Get
    End Property

    Public ReadOnly Property AccountOwner() As Guid Implements BO.IOpportunity.AccountOwner
        Get
            ' Guid.Empty when there is no account or the cache has none; PartnerOwnerID uses this
            ' as its last fallback.
            EnsureAccount()
            If _account IsNot Nothing Then
                Return _account.OwnerId
            End If
            Return Guid.Empty
        End Get
    End Property

    Public ReadOnly Property AccountOwnerName() As String Implements BO.IOpportunity.AccountOwnerName
        Get
            ' The name comes from PartnerOwnerID, so it follows the opportunity-owner,
            ' contact-owner, account-owner order rather than the account owner alone. It is empty
            ' when the user is not in the cache.
            Dim partnerOwnerId As Guid = Me.PartnerOwnerID

            Dim user As UserInfo = UserInfo.GetUserInfoFromCache(partnerOwnerId)
            If user Is Nothing Then
                Return String.Empty
            End If
            Return user.FullName
        End Get
    End Property

#End Region

#Region " Private and Shared Methods "

#Region " Common Validation Rules "
    ''' <summary>
    ''' Hook for per-instance rules; it adds none, so only the shared rules apply.
    ''' </summary>
    Private Sub AddCustomRules()

    End Sub

#End Region

#Region " Shared Validation Rules "

    Private Sub AddSharedCustomRules()

    End Sub

#End Region

#End Region

#End Region

#Region " Instance Validation Rules Common"

    Protected Overrides Sub AddInstanceBusinessRules()

        AddCustomRules()

    End Sub

#End Region

#Region " Shared Validation Rules "

    Private Sub AddSharedCommonRules()

        ' Title is the only field with a rule. It is checked whenever validation runs, for example
        ' in DataPortal_Fetch after loading.
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "Title")

    End Sub

    ''' <summary>
    ''' Registers the shared rules, then the custom hook, which adds none.
    ''' </summary>
    Protected Overrides Sub AddBusinessRules()

        AddSharedCommonRules()
        AddSharedCustomRules()

    End Sub

#End Region

#Region " Factory Methods "

    Public Shared Function NewOpportunity() As Opportunity

        ' DataPortal_Create(Criteria) does not read the generated Guid. _opportunityId is assigned
        ' from the table row in DataPortal_Insert.
        Return Csla.DataPortal.Create(Of Opportunity)(New Criteria(Guid.NewGuid()))

    End Function

    ''' <summary>
    ''' An empty account is rejected before the portal call. The RootCriteria overload then presets
    ''' the account id on creation.
    ''' </summary>
    Public Shared Function NewOpportunity(ByVal accountId As Guid) As Opportunity
        If accountId.Equals(Guid.Empty) Then
            Throw New ArgumentException("accountid")
        End If
        Return Csla.DataPortal.Create(Of Opportunity)(New RootCriteria(accountId))
    End Function

    Friend Shared Function GetOpportunity(ByVal reader As SafeDataReader, ByVal extFields() As DatabaseFieldInfo, ByVal getRecord As FillRecordParameters) As Opportunity
        ' Friend factory used when a parent collection reads rows; the object comes out marked as
        ' a child.
        Return New Opportunity(reader, extFields, getRecord)
    End Function

    Public ReadOnly Property Relationships() As Relationships Implements IOpportunity.Relationships
        Get
            ' Fetched once, and IsNew is passed along so an unsaved opportunity is loaded with
            ' that flag.
            If _relationships Is Nothing Then
                _relationships = Relationships.FetchFromDatabase(Me.OpportunityID, ObjectTypeID.OpportunityID, Me.IsNew)
            End If
            Return _relationships
        End Get
    End Property

    Public Function RelationshipsHasData() As Boolean Implements BO.IOpportunity.RelationshipsHasData
        Return Me.Relationships.Any
    End Function

    Public Shared Function GetOpportunity(ByVal accountID As Nullable(Of Guid), ByVal contactID As Guid, _
            ByVal title As String, _
            ByVal enteredDate As Nullable(Of Date)) As Opportunity

        ' Guid.Empty in the criteria sends DataPortal_Fetch down the search path using account,
        ' contact, title and entered date, and the first matching row wins.
        Dim item As New Criteria(Guid.Empty)
        item.AccountID = accountID
        item.ContactID = contactID
        item.EnteredDate = enteredDate
        item.Title = title

        Dim result = Csla.DataPortal.Fetch(Of Opportunity)(item)

        If Not result Is Nothing Then
            ' With no matching row DataPortal_Fetch leaves the id empty, so such a result, or one
            ' still new, is reported as Nothing rather than as an empty object.
            If result.IsNew OrElse result.OpportunityID = Guid.Empty Then
                Return Nothing
            End If
        End If
        Return result
    End Function


    Public Overrides Function GetDetails() As System.Collections.Generic.IEnumerable(Of WellaBex.IBusinessDetailData)
        Try
            ' Reading DetailDatas loads the detail values first; each is exposed as
            ' IBusinessDetailData.
            Return Me.DetailDatas.Cast(Of IBusinessDetailData)()

        Catch ex As Exception
            Throw
        End Try
        Return Nothing
    End Function

    Public Shared Function GetOpportunity(ByVal opportunityId As Guid) As Opportunity

        Return Csla.DataPortal.Fetch(Of Opportunity)(New Criteria(opportunityId))

    End Function

    Public Shared Sub DeleteOpportunity(ByVal opportunityId As Guid)

        Csla.DataPortal.Delete(New Criteria(opportunityId))

    End Sub

    ''' <summary>
    ''' Removes every loaded competitor evaluation. The items are copied to a separate list first so
    ''' the collection is not changed while it is being enumerated. Nothing happens if evaluations
    ''' were never loaded.
    ''' </summary>
    Public Sub DeleteObjects(ByVal AccountId As Guid)
        If Not _competitorEvaluations Is Nothing Then
            Dim arr As New List(Of Object)
            For Each item As CompetitorEvaluation In _competitorEvaluations
                arr.Add(item)
            Next
            For Each item As CompetitorEvaluation In arr
                _competitorEvaluations.Remove(item)
            Next
        End If
    End Sub

    Public Overrides Function Refresh(ByVal obj As Object, ByVal options As RefreshObjectOptions) As Boolean

        ' When another Opportunity is given, its fields are copied in with no database read.
        ' Detail data is then either shared with that object or, when ResetDetails is set, rebuilt
        ' as blank values from the field list, since passing True makes FetchDetailDatasFromDb
        ' take its new-object branch.
        If Not obj Is Nothing AndAlso TypeOf obj Is Opportunity Then

            Dim work = CType(obj, Opportunity)
            FetchObject(Nothing, work, Opportunities.GetOpportunitiesExtFieldNames(), FillRecordParameters.Full)
            If options Is Nothing OrElse Not options.ResetDetails Then
                FetchDetailDatas(work)
            Else
                FetchDetailDatasFromDb(True)
            End If
            Return True
        End If

        ' Otherwise the row is read again by id. A missing row returns False and leaves the fields
        ' unchanged; a found row reloads all fields and then the detail data.
        Dim extFields = Opportunities.GetOpportunitiesExtFieldNames()
        Using dr = New SafeExclusiveDataReader(TOpportunities.SelectOne(_opportunityId, FillRecordParameters.Full))

            If Not dr.Read Then
                Return False
            End If
            FetchObject(dr, Nothing, extFields, FillRecordParameters.Full)

        End Using
        FetchDetailDatas(Nothing)
        Return True
    End Function

#End Region

#Region " Data Access "

#Region " Criteria "

    <Serializable()> _
    Partial Protected Class Criteria
        ''' <summary>
        ''' Search criteria use this constructor with Guid.Empty and fill the other fields
        ''' separately, as GetOpportunity does.
        ''' </summary>
        Public Sub New(ByVal opportunityId As Guid)
            Me.OpportunityId = opportunityId
        End Sub
    End Class

    Partial Protected Class RootCriteria
        Public Sub New(ByVal accountId As Guid)
            Me.AccountId = accountId
        End Sub
    End Class

#End Region

#Region " Create "

    ''' <summary>
    ''' The RunLocal attribute makes CSLA run this create in the calling process rather than through
    ''' a remote portal.
    ''' </summary>
    <RunLocal()> _
    Protected Sub DataPortal_Create(ByVal criteria As Criteria)

        OnCreate()

    End Sub

    <RunLocal()> _
    Protected Sub DataPortal_Create(ByVal criteria As RootCriteria)
        ' Assigned to the field directly, so presetting the account raises no AccountId
        ' notification.
        Me._accountId = criteria.AccountId
        OnCreate()
    End Sub
    ''' <summary>
    ''' Owner and title go through their setters, so a new opportunity belongs to the current user
    ''' and starts with the user-defined default title, adjusted by the Title setter.
    ''' </summary>
    Private Sub OnCreate()
        OwnerId = ConnectionManager.UserId
        Title = UserFieldsHelper.GetUserDefinedValueWithDefault(UserDefinedFieldId.OpportunityTitle)
    End Sub

#End Region

#Region " Fetch "

    Private Sub DataPortal_Fetch(ByVal criteria As Criteria)

        Dim getRecord = FillRecordParameters.Full

        Dim dbAction As ExclusiveDataReader
        ' A non-empty id selects one row. Otherwise the search by account, contact, title and
        ' entered date runs, and only its first row is used.
        If criteria.OpportunityId <> Guid.Empty Then
            dbAction = TOpportunities.SelectOne(criteria.OpportunityId, getRecord)
        Else
            dbAction = TOpportunities.SelectAllByCriteria(criteria.AccountID,
                                                          criteria.ContactID, criteria.Title, criteria.EnteredDate, getRecord)
        End If

        Dim extFields = Opportunities.GetOpportunitiesExtFieldNames()

        Using dr = New SafeExclusiveDataReader(dbAction)

            If dr.Read() Then
                FetchObject(dr, Nothing, extFields, getRecord)
                ' Rules are checked right after loading so broken rules, such as an empty Title,
                ' show at once.
                ValidationRules.CheckRules()
            Else
                ' An empty id marks "not found" for GetOpportunity(accountID, contactID, title,
                ' enteredDate).
                _opportunityId = Guid.Empty
            End If

        End Using

    End Sub

    ''' <summary>
    ''' Fills the fields either from a reader row or, when copyFrom is given, from another instance.
    ''' In Exists mode only the id is read. MasterAttributes reads the contact and owners into
    ''' minimal contact and account infos, enough for owner lookups. Any other mode reads the full
    ''' row. Every path ends with MarkOld.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader, _
            ByVal copyFrom As Opportunity, _
        ByVal extFields() As DatabaseFieldInfo, _
        ByVal getRecord As FillRecordParameters)

        If copyFrom Is Nothing Then
            _opportunityId = dr.GetGuid("OpportunityId")

            If getRecord.Mode <> GetRecordsMode.Exists Then

                _contactId = dr.GetGuid("ContactId")

                ' Optional columns are read only when the schema flags say they exist, so older
                ' databases without them still load.
                If DatabaseHelper.SUPPORTS_DOCUMENTOWNER Then
                    _ownerID = dr.GetGuid("OwnerID")
                End If

                If getRecord.Mode = GetRecordsMode.MasterAttributes Then
                    ' A placeholder contact with no name and only the contact's owner: enough for
                    ' PartnerOwnerID without a cache lookup.
                    _partner = New ContactInfo(Me._contactId, Nothing, dr.GetGuid("ContactOwner"), Guid.Empty, "", "", "")
                    _account = AccountInfo.FromIdAndOwner(dr.GetGuid("AccountId"), dr.GetGuid("AccountOwnerId"))
                Else
                    _title = dr.GetString("Title")
                    _enteredDate = dr.GetDateTime("EnteredDate")
                    _closeDate = dr.GetDateTime("CloseDate")
                    _amount = dr.GetDecimal("Amount")
                    ' A NULL or unsupported Cost leaves _cost at its earlier value, 0 for a fresh
                    ' object.
                    If Supported_Cost AndAlso Not dr.IsDBNull("Cost") Then _cost = dr.GetDecimal("Cost")
                    _leadSourceId = dr.GetGuid("LeadSourceId")
                    _salesStageId = dr.GetGuid("SalesStageId")
                    _productId = dr.GetGuid("ProductId")
                    _accountId = dr.GetGuid("AccountId")
                    _description = dr.GetString("Description")
                    _nextStep = dr.GetString("NextStep")
                    _creationDate = dr.GetDateTimeUtc("CreationDate")
                    _lastEdit = dr.GetDateTimeUtc("LastEditDate")
                    ' Account info is built from the Account-prefixed columns of the same row,
                    ' including the country used by Address and Country.
                    _account = New AccountInfo(dr, "Account", AccountInfoFields.Country)
                    Dim cname As New ContactName
                    cname.FirstName = dr.GetString("ContactFirstName")
                    cname.LastName = dr.GetString("ContactLastName")
                    ' Contact info is built from the joined contact columns. EnsurePartner keeps
                    ' it while the contact id is unchanged, so no cache lookup is needed.
                    _partner = New ContactInfo(Me._contactId, cname, dr.GetGuid("ContactOwner"), dr.GetGuid("ContactAccountID"), dr.GetString("ContactEmail"), dr.GetString("ContactPhone"), dr.GetString("ContactFax"))
                    FetchExtendedFields(dr, extFields)
                    If TLeads.Supported Then
                        _leadID = dr.GetGuid("LeadID")
                    End If

                    If DatabaseHelper.SUPPORTS_FORMID Then
                        _formID = dr.GetGuid("FormID")
                    End If
                    If TCampaigns.SupportRefs Then
                        _campaignId = dr.GetGuid("CampaignId")
                    End If

                End If
            End If
        Else
            CopyFieldsFrom(copyFrom)
        End If

        MarkOld(True)

    End Sub

    Protected Overrides Function IsNewUniqueName(ByVal name As String) As Boolean
        ' A name counts as unique when the search by this account, contact and entered date (date
        ' part only) finds no opportunity with that title.
        Return GetOpportunity(AccountId, ContactId, name, EnteredDate) Is Nothing
    End Function

#Region " CopyFieldsFrom "

    ''' <summary>
    ''' The cached contact and account info objects are shared with the source, not rebuilt.
    ''' ExactCopy also copies the id and timestamps; DifferentInternalIdAndName gives the copy a
    ''' unique title instead. Other modes keep this object's own id. Extended fields are copied
    ''' last.
    ''' </summary>
    Protected Overrides Sub CopyFieldsFrom(ByVal source As Opportunity, mode As DuplicateObjectMode)

        With source
            ' copy фьюшарс
            Me._title = ._title
            Me._partner = ._partner
            Me._account = ._account
            Me._enteredDate = ._enteredDate
            Me._closeDate = ._closeDate
            Me._amount = ._amount
            Me._cost = ._cost
            Me._contactId = ._contactId
            Me._leadSourceId = ._leadSourceId
            Me._salesStageId = ._salesStageId
            Me._productId = ._productId
            Me._accountId = ._accountId
            Me._description = ._description
            Me._nextStep = ._nextStep
            Me._ownerID = .OwnerId
            Me._formID = ._formID
            Me._leadID = ._leadID
            Me._campaignId = ._campaignId

            If mode = DuplicateObjectMode.ExactCopy Then
                Me._opportunityId = ._opportunityId
                Me._lastEdit = ._lastEdit
                Me._creationDate = ._creationDate
            ElseIf mode = DuplicateObjectMode.DifferentInternalIdAndName Then
                Me._title = FindUniqueCopyName(Me._title)
            End If

            FetchExtendedFields(source)
        End With

    End Sub

#End Region

    Private Sub FetchDecisionTeamMembers()

        ' Each fetch builds a new collection and hooks RemovingItem to it, so removing a team
        ' member cascades through TeamMemberRemoving to its dependent rows.
        Using selcmd As New SafeExclusiveDataReader(TDecisionTeamMembers.SelectByOpportunity(_opportunityId))

            ' это не совсем по правилам, потому что здесь UI взаимодействие
            _teamMembers = WellaBex.BusinessLayer.DecisionTeamMembers.GetDecisionTeamMembers(selcmd)
            AddHandler _teamMembers.RemovingItem, AddressOf TeamMemberRemoving

        End Using

    End Sub

    Private Sub FetchDecisionCriteries()

        Using selcmd As New SafeExclusiveDataReader(TDecisionCriteria.SelectAllForOpportunity(_opportunityId))

            ' The reader is disposed when the Using block ends, after the collection has been
            ' built from it; the other fetch methods follow the same pattern.
            _decisionCriteries = WellaBex.BusinessLayer.DecisionCriteries.GetDecisionCriteries(selcmd)

        End Using

    End Sub

    Private Sub FetchChangeDrivers()

        Using selcmd As New SafeExclusiveDataReader(TChangeDrivers.SelectAllForOpportunity(_opportunityId))

            _changeDrivers = WellaBex.BusinessLayer.ChangeDrivers.GetChangeDrivers(selcmd)

        End Using

    End Sub


    Private Sub FetchCompetitorEvaluations()

        Using selcmd As New SafeExclusiveDataReader(TCompetitorEvaluation.SelectAllForOpportunity(_opportunityId))

            ' The opportunity id is passed along with the reader.
            _competitorEvaluations = WellaBex.BusinessLayer.CompetitorEvaluations.GetCompetitorEvaluations(selcmd, _opportunityId)

        End Using

    End Sub

    Private Sub FetchOptionDatas()

        Using selcmd As New SafeExclusiveDataReader(TOpportunityOptionData.SelectForOpportunity(_opportunityId))

            _optionDatas = OpportunityOptionDatas.GetOpportunityOptionDatas(selcmd)

        End Using

    End Sub

    ''' <summary>
    ''' Builds a full blank detail set from the current field list, then copies each non-empty
    ''' source value into the field with the same FieldId. Source fields missing from the current
    ''' list are dropped. Reading source.DetailDatas and source.Items loads them on the source.
    ''' </summary>
    Protected Overrides Sub CloneDetailsFrom(ByVal source As Opportunity)

        Dim fieldList = GlobalCache.Instance.GetOpportunitiesDetailFieldList(False)
        Dim promoDatas = fieldList.Select(Function(d) New OpportunityDetailData(OpportunityID, _
                            d.DetailFieldId, d.Name, d.DataType, d.DataFormat, d.DropDownValues, d.SortOrder, d.Enabled, False)).ToArray()
        For Each promoDatam As OpportunityDetailData In source.DetailDatas
            Dim value = promoDatam.Value

            If value.HasNonEmptyValue Then

                Dim dstField = promoDatas.FirstOrDefault(Function(x) x.FieldId = promoDatam.FieldId)
                If Not dstField Is Nothing Then
                    dstField.Value = promoDatam.Value
                End If

            End If

        Next

        _detailDatas = New OpportunityDetailDatas(promoDatas)

        ' Копируем позиции спецификации
        For Each itemSource As DocumentItem In source.Items

            Dim item As DocumentItem = Me.Items.AddNew()
            item.UpdateFrom(itemSource, Me) ' assign to owner

        Next

        Me.UpdateCalculations()

    End Sub

    Private Sub FetchDetailDatas(ByVal copyFrom As Opportunity)

        If Not copyFrom Is Nothing Then
            ' The same collection instance is shared with copyFrom, so later edits to the detail
            ' values show in both objects.
            _detailDatas = copyFrom._detailDatas
        Else
            FetchDetailDatasFromDb(Me.IsNew)
        End If

    End Sub

    ''' <summary>
    ''' A new object gets blank values built from the field list. A saved one reads its values
    ''' either from the native extension columns of the Opportunities table or from the separate
    ''' detail table, depending on ConnectionManager.CustomFieldsNative.
    ''' </summary>
    Private Sub FetchDetailDatasFromDb(ByVal modeNew As Boolean)
        Dim fieldList = GlobalCache.Instance.GetOpportunitiesDetailFieldList(False)

        If modeNew Then
            _detailDatas = New OpportunityDetailDatas(fieldList.Select(Function(d) New OpportunityDetailData(OpportunityID, _
                    d.DetailFieldId, d.Name, d.DataType, d.DataFormat, d.DropDownValues, d.SortOrder, d.Enabled, True)))
        Else
            If ConnectionManager.CustomFieldsNative Then
                Dim extValues = DatabaseHelper.Instance.ReadExtendedFields("Opportunities", _opportunityId, fieldList)

                _detailDatas = New OpportunityDetailDatas(fieldList, extValues, _opportunityId)

            Else
                Using selcmd As New SafeExclusiveDataReader(TOpportunityDetailData.SelectForOpportunity(_opportunityId))

                    _detailDatas = OpportunityDetailDatas.GetOpportunityDetailDatas(selcmd, fieldList, OpportunityID)
                End Using
            End If


        End If


    End Sub

    Private Sub FetchTabDatas()
        Using selcmd As New SafeExclusiveDataReader(TOpportunityTabsData.SelectForObject(_opportunityId))

            _tabDatas = OpportunityTabDatas.GetOpportunityTabDatas(selcmd)

        End Using

        Dim count As Integer = _tabDatas.Count
    End Sub

    Private Sub FetchNotes(ByVal getRecords As FillRecordParameters)

        ' The notes collection is created with this opportunity as owner before it is filled from
        ' the reader.
        Using selcmd As New SafeExclusiveDataReader(TOpportunityNotes.SelectAllByOpportunity(_opportunityId))

            _notes = New OpportunityNotes(Me)
            _notes.Fetch(selcmd, getRecords)

        End Using

    End Sub

    Private Shared Function FetchAttachments(ByVal opportunityId As Guid) As OpportunityAttachments
        ' An unsaved opportunity has no rows, so an empty new collection is returned without a
        ' query.
        If opportunityId = Guid.Empty Then
            Return OpportunityAttachments.NewOpportunityAttachments()

        End If
        Using selcmd As New SafeExclusiveDataReader(TOpportunityAttachments.SelectAllByOpportunity(opportunityId))

            Return OpportunityAttachments.GetOpportunityAttachments(selcmd)

        End Using

    End Function

    Private Shared Function FetchObjectAttachments(ByVal opportunityId As Guid) As ObjectAttachments

        ' The collection is always created with this id and type, but database rows are read only
        ' for a non-empty id.
        Dim attachments As New ObjectAttachments(opportunityId, WellaBex.CommonData.ObjectTypeID.OpportunityID)
        If opportunityId <> Guid.Empty Then
            attachments.FetchFromDatabase()
        End If
        Return attachments

    End Function


    Private Sub FetchDecProcess()

        _decProcess = Processes.GetProcessesForOpportunityByType(_opportunityId, ProcessTypeEnum.DecisionProcess)

    End Sub



    Private Sub FetchAppProcess()

        _appProcess = Processes.GetProcessesForOpportunityByType(_opportunityId, ProcessTypeEnum.AppProcess)

    End Sub

    Private Sub FetchCloseSteps()

        _closeSteps = Processes.GetProcessesForOpportunityByType(_opportunityId, ProcessTypeEnum.CloseSteps)

    End Sub

    Public ReadOnly Property LeadID() As Guid Implements ILeadSubObject.LeadID
        Get
            Return _leadID
        End Get
    End Property

#End Region

#Region " Insert "

    Protected Overrides Sub DataPortal_Insert()

        ' When IsSaving returns Nothing the insert does nothing. The object it returns is disposed
        ' when the Using block ends.
        Using saving = IsSaving()

            If saving Is Nothing Then Exit Sub

            ' Runs before FillParameters so the lead id and the item-based Amount and Cost are
            ' final when copied into the table row.
            SolidifyUpdate(False)

            Dim opportunityTable As New TOpportunities()
            FillParameters(opportunityTable)

            opportunityTable.Insert(Me)

            ' The new id is taken from the table after the insert, and children are saved only
            ' afterwards because they are keyed by this id.
            _opportunityId = opportunityTable.OpportunityId

            ' update child objects
            UpdateChildren(False)

        End Using

    End Sub

    ''' <summary>
    ''' The account id is set before saving so the row is written under the parent account.
    ''' </summary>
    Friend Overloads Sub Insert(ByVal account As Account)
        _accountId = account.AccountId
        SaveObject()
    End Sub

    Friend Overloads Sub Insert(ByVal contact As Contact)
        _contactId = contact.ContactId
        SaveObject()
    End Sub

    ''' <summary>
    ''' After the base work, the lead id is resolved and totals are recomputed. A new update stamp
    ''' is always recorded, and with deep it is also applied to each detail value and to the items,
    ''' which loads them.
    ''' </summary>
    Protected Overrides Sub DoSolidifyUpdate(ByVal deep As Boolean)
        MyBase.DoSolidifyUpdate(deep)
        GlobalCache.Instance.EnsureLeadID(Me)
        UpdateCalculations()

        Dim scope As New UpdateScope()
        _detailStamp = scope.Stamp
        If deep Then
            For Each d As OpportunityDetailData In DetailDatas
                d.SetUpdated(scope)
            Next
            Items.SetUpdated(scope)
        End If
    End Sub

#End Region

#Region " AddressHelper Implementation "

    ''' <summary>
    ''' Does nothing without account info. Otherwise a non-empty account country is copied first,
    ''' then the account fills in the rest of the address.
    ''' </summary>
    Friend Sub AssignAddress(address As ContactAddress) Implements IContactAddressReadOnly.AssignAddress
        EnsureAccount()
        If _account Is Nothing Then Return
        If Not _account.CountryInfo.IsEmpty Then
            address.CountryInfo = _account.CountryInfo
        End If

        _account.AssignAddress(address)
    End Sub


    Public ReadOnly Property Address() As ContactAddress Implements IContactAddressReadOnly.Address
        Get
            EnsureAccount()
            ' Without account info an empty address is returned, so State, City and Zip give the
            ' empty address's values.
            If _account Is Nothing Then Return ContactAddress.Empty
            Return _account.Address
        End Get
    End Property

    Public ReadOnly Property State() As String Implements IContactAddressReadOnly.State
        Get
            Return Address.State
        End Get
    End Property

    Public ReadOnly Property City() As String Implements IContactAddressReadOnly.City
        Get
            Return Address.City
        End Get
    End Property

    Public ReadOnly Property Zip() As String Implements IContactAddressReadOnly.Zip
        Get
            Return Address.Zip
        End Get
    End Property

    Public ReadOnly Property Country() As CountryInfo Implements IContactAddressReadOnly.Country
        Get
            EnsureAccount()
            If _account Is Nothing Then Return CountryInfo.Empty
            ' The account's country is resolved through the global cache rather than returned as
            ' stored.
            Return GlobalCache.Instance.ResolveCountry(_account.CountryInfo)
        End Get
    End Property

    Public ReadOnly Property CountryCode() As String Implements IContactAddressReadOnly.CountryCode
        Get
            Return Country.Code
        End Get
    End Property

    Public ReadOnly Property CountryName() As String Implements IContactAddressReadOnly.CountryName
        Get
            Return Country.Name
        End Get
    End Property

#End Region

#Region " UpdateChildren "

    Protected Overrides Sub DataPortal_Update()

        Using saving = IsSaving()

            If saving Is Nothing Then Exit Sub

            SolidifyUpdate(False)

            ' The opportunity row is written only when its own fields changed; child collections
            ' are saved either way.
            If MyBase.IsDirty Then

                Dim opportunityTable As New TOpportunities()

                FillParameters(opportunityTable)
                opportunityTable.Update(Me)

            End If

            ' update child objects
            UpdateChildren(True)

        End Using

    End Sub

    ''' <summary>
    ''' Calls the update directly rather than through the portal, then marks the object old so a
    ''' later save does not treat it as new.
    ''' </summary>
    Friend Overloads Sub Update(ByVal account As Account)
        _accountId = account.AccountId
        DataPortal_Update()
        MarkOld(True)
    End Sub

    Friend Overloads Sub Update(ByVal contact As Contact)
        _contactId = contact.ContactId
        DataPortal_Update()
        MarkOld(True)
    End Sub

    Private Sub UpdateChildren(ByVal isUpdate As Boolean)

        ' For an insert a refresh summary is assumed from the start. For an update it becomes True
        ' only when detail data is saved through the detail table below.
        Dim changeSummary = Not isUpdate

        ' Each collection is saved only if it was loaded, so untouched children cause no writes.
        If Not _teamMembers Is Nothing Then
            _teamMembers.Update(Me)
        End If
        If Not _changeDrivers Is Nothing Then
            _changeDrivers.SaveAllItems()
        End If
        If Not _decisionCriteries Is Nothing Then
            _decisionCriteries.SaveAllItems()
        End If
        If Not _competitorEvaluations Is Nothing Then
            _competitorEvaluations.Update(Me)
        End If
        If Not _optionDatas Is Nothing Then
            _optionDatas.Update(Me)
        End If


        Dim changeSummaryDetailDatas = Not isUpdate
        ' With native custom fields the detail values are written as part of the Opportunities
        ' extension row and then only marked saved, and no detail summary is registered.
        If ConnectionManager.CustomFieldsNative Then
            UpdateExtensionTable("Opportunities", "OpportunityId")
            changeSummaryDetailDatas = False
            If Not _detailDatas Is Nothing Then
                _detailDatas.MarkAsSaved()
            End If
        Else
            If Not _detailDatas Is Nothing Then
                _detailDatas.Update(Me)
                changeSummary = True
            End If

        End If

        If Not _tabDatas Is Nothing Then
            _tabDatas.Update(Me)
        End If

        If Not _notes Is Nothing Then
            _notes.SaveAllItems()
        End If
        If Not _attachmentsAsync Is Nothing Then
            ' Attachments are loaded before updating, so every save reads them even if they were
            ' never opened.
            _attachmentsAsync.EnsureLoadInSync()
            _attachmentsAsync.Data.Update(Me)
        End If

        If Not _items Is Nothing Then
            ' Items get the insert flag so a new opportunity's items are saved under its id.
            _items.Update(Me, Not isUpdate)
        End If

        If Not _decProcess Is Nothing Then
            _decProcess.SaveAllItems()
        End If

        If Not _appProcess Is Nothing Then
            _appProcess.SaveAllItems()
        End If

        If Not _closeSteps Is Nothing Then
            _closeSteps.SaveAllItems()
        End If

        If Not _tasks Is Nothing Then

            ' Tasks are saved through their contact, and only when that contact exists.
            Dim contact As Contact = Contact.GetContactIfExists(Me.ContactId)
            If Not contact Is Nothing Then
                _tasks.Update(contact)
            End If

        End If

        ' Example: an update with the detail table path and loaded details refreshes the
        ' accumulator; an insert that is not interactive only registers; an update with native
        ' fields skips the refresh because changeSummary stays False.
        ConnectionManager.BatchAccumulator.RegisterUpdateOpportunity(_opportunityId, changeSummaryDetailDatas)
        If IsInteractive OrElse isUpdate Then
            If changeSummary Then
                ConnectionManager.BatchAccumulator.Refresh(Me)
            End If
        End If

    End Sub

#End Region

#Region " DeleteSelf "

    Protected Overrides Sub DataPortal_DeleteSelf()

        DataPortal_Delete(New Criteria(_opportunityId))

    End Sub

    Private Sub DataPortal_Delete(ByVal criteria As Criteria)

        ' The deletion uses the configured delete arguments for the opportunity object type.
        TOpportunities.Delete(criteria.OpportunityId, Settings.DelArgs(ObjectTypeID.OpportunityID))

    End Sub

    ''' <summary>
    ''' An unsaved object has no row, so nothing is deleted. After a delete the object is marked
    ''' new, so saving it again would insert it. The contact and list overloads below follow the
    ''' same rule.
    ''' </summary>
    Friend Overloads Sub DeleteSelf(ByVal account As Account)
        If Me.IsNew Then
            Return
        End If
        DataPortal_DeleteSelf()
        MarkNew()
    End Sub

    Friend Overloads Sub DeleteSelf(ByVal contact As Contact)
        If Me.IsNew Then
            Return
        End If
        DataPortal_DeleteSelf()
        MarkNew()
    End Sub

    Friend Overloads Sub DeleteSelf(ByVal oppList As Opportunities)
        If Me.IsNew Then
            Return
        End If
        DataPortal_DeleteSelf()
        MarkNew()
    End Sub


    ''' <summary>
    ''' Dates are stored without their time part. Cost is assigned twice, and the last assignment
    ''' goes through the Cost getter, so a negative stored cost reaches the table as 0, or as the
    ''' items' cost when items exist.
    ''' </summary>
    Private Sub FillParameters(ByVal opportunityTable As TOpportunities)

        opportunityTable.OpportunityId = _opportunityId
        opportunityTable.Title = _title
        opportunityTable.EnteredDate = _enteredDate.Date
        opportunityTable.CloseDate = _closeDate.Date
        opportunityTable.Amount = _amount
        opportunityTable.Cost = _cost
        opportunityTable.ContactId = _contactId
        opportunityTable.LeadSourceId = _leadSourceId
        opportunityTable.SalesStageId = _salesStageId
        opportunityTable.ProductId = _productId
        opportunityTable.AccountId = _accountId
        opportunityTable.Description = Me.Description
        opportunityTable.NextStep = Me.NextStep
        opportunityTable.OwnerID = _ownerID
        opportunityTable.LeadID = _leadID
        opportunityTable.FormID = _formID
        opportunityTable.CampaignId = _campaignId
        opportunityTable.Cost = Me.Cost

    End Sub

#End Region

#End Region

#Region " IDetailBase "
    Friend Sub MarkChild()
        Me.MarkAsChild()
    End Sub


#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Runs while a team member is being removed. It removes every change driver, decision
    ''' criterion and step of the three process lists that references that member, loading each
    ''' collection if needed. Matches are collected into a list or array before removing, so no
    ''' collection changes while it is being enumerated.
    ''' </summary>
    Private Sub TeamMemberRemoving(ByVal sender As Object, ByVal e As Csla.Core.RemovingItemEventArgs)

        Dim teamMember As DecisionTeamMember = CType(e.RemovingItem, DecisionTeamMember)

        ' remove change driver
        Dim removedDrivers As New List(Of ChangeDriver)
        For Each d As ChangeDriver In Me.ChangeDrivers

            If d.DecisionTeamMemberId = teamMember.DecisionTeamMemberId Then
                removedDrivers.Add(d)
            End If
        Next
        For Each d As ChangeDriver In removedDrivers
            Me.ChangeDrivers.Remove(d)
        Next

        ' remove decision criteries
        Dim dc = Me.DecisionCriteries
        For Each foreigDecisionCriteria As DecisionCriteria In dc.Where(Function(c) c.DecisionTeamMemberId = teamMember.DecisionTeamMemberId).ToArray()
            Me.DecisionCriteries.Remove(foreigDecisionCriteria)
        Next


        ' remove decProcess
        Dim decSteps As Processes = Me.DecProcess
        For Each item As Process In decSteps.Where(Function(c) c.DecisionTeamMemberId = teamMember.DecisionTeamMemberId).ToArray()
            Me.DecProcess.Remove(item)
        Next

        ' remove appProcess
        Dim appSteps As Processes = Me.AppProcess
        For Each item As Process In appSteps.Where(Function(c) c.DecisionTeamMemberId = teamMember.DecisionTeamMemberId).ToArray()
            Me.AppProcess.Remove(item)
        Next

        ' remove closeSteps
        Dim closeStepList As Processes = Me.CloseSteps
        For Each item As Process In closeStepList.Where(Function(c) c.DecisionTeamMemberId = teamMember.DecisionTeamMemberId).ToArray()
            Me.CloseSteps.Remove(item)
        Next

    End Sub

#End Region

    Public Function GetId() As System.Guid Implements IOpportunity.GetId
        Return Me._opportunityId
    End Function


    Private ReadOnly Property IContactRefObject_ContactId() As Guid Implements IContactRefObject.ContactId
        Get
            Return Me.ContactId
        End Get
    End Property

    Private ReadOnly Property IAccountRefObject_AccountId() As Guid Implements IAccountRefObject.AccountId
        Get
            Return Me.AccountId
        End Get
    End Property

    ''' <summary>
    ''' Only chapter 0 is accepted; any other value throws ArgumentException.
    ''' </summary>
    Private Function IDocumentObject_GetItems(ByVal chapterID As Integer) As DocumentItems Implements IDocumentObject.GetItems
        If chapterID <> 0 Then
            Throw New ArgumentException
        End If
        Return Me.Items
    End Function


    ''' <summary>
    ''' Amount and Cost become derived values as soon as one item exists, and manual cost editing is
    ''' enabled only when there are none. Reading either property loads Items.
    ''' </summary>
    Public ReadOnly Property CalculatedCost() As Boolean Implements BO.IOpportunity.CalculatedCost
        Get
            Return Me.Items.Any
        End Get
    End Property

    Public ReadOnly Property EnableEditCost() As Boolean Implements BO.IOpportunity.EnableEditCost
        Get

            Return Not Me.Items.Any

        End Get
    End Property


    ''' <summary>
    ''' Notifies only when the items-present state flips, compared with the last value seen.
    ''' Example: adding the first item turns False into True, so Amount, Cost and both flag
    ''' properties are raised once, and later additions raise nothing.
    ''' </summary>
    Private Sub RaiseCalculatedCostHasChanged()
        Dim currentValue = Me.CalculatedCost
        If currentValue <> lastCalculatedCostValue Then
            lastCalculatedCostValue = currentValue
            PropertyHasChanged("Amount")
            PropertyHasChanged("Cost")
            PropertyHasChanged("CalculatedCost")
            PropertyHasChanged("EnableEditCost")

        End If
    End Sub

    ''' <summary>
    ''' Flip notifications go first. Then, when items exist, the totals pass through the Amount and
    ''' Cost setters, which store them and raise changes only if they differ.
    ''' </summary>
    Public Sub UpdateCalculations() Implements IDocumentObject.UpdateCalculations

        Me.RaiseCalculatedCostHasChanged()

        If Me.CalculatedCost Then

            Me.Amount = Me.Items.CalculateTotal()
            Me.Cost = Me.Items.CalculateCost()

        End If


    End Sub

    Public ReadOnly Property AllActivities() As System.Collections.Generic.IList(Of Object) Implements IContactTasksContainer.AllActivities, BO.IOpportunity.AllActivities
        Get
            ' Loads the full tasks if needed and returns a new list on every read, so adding to it
            ' does not change the tasks.
            Return Me.GetTasks().OfType(Of Object)().ToList()
        End Get
    End Property

    Public Function AllActivitiesHasData() As Boolean Implements BO.IOpportunity.AllActivitiesHasData
        Return Me.AllActivities.Any
    End Function

    Public Function GetActivities() As IBusinessCollection(Of Activity) Implements BO.IOpportunity.GetActivities, IContactTasksContainer.GetActivities
        Return Nothing
    End Function
    ''' <summary>
    ''' The cached tasks are dropped so the next GetTasks reloads them after the sub-object refresh.
    ''' </summary>
    Public Overrides Function RefreshSubObject(ByVal sourceObject As Object) As Boolean
        Me._tasks = Nothing
        Return MyBase.RefreshSubObject(sourceObject)
    End Function

    Public Sub RefreshActivities() Implements IContactTasksContainer.RefreshActivities, BO.IOpportunity.RefreshActivities
        Me._tasks = Nothing
    End Sub

    ''' <summary>
    ''' Nothing means not loaded. GetTasks fills it, RefreshActivities and RefreshSubObject clear
    ''' it, and UpdateChildren saves it only when it is set.
    ''' </summary>
    Private _tasks As Tasks


    Public Function GetTasks() As Global.WellaBex.BusinessLayer.Tasks Implements Global.WellaBex.BusinessLayer.BusinessObjects.IOpportunity.GetTasks, IContactTasksContainer.GetTasks
        If Me._tasks Is Nothing Then
            Me._tasks = Me.GetTasks(FillRecordParameters.Full)
        End If
        Return Me._tasks
    End Function


    Private Function GetTasks(ByVal fillRecord As FillRecordParameters) As Tasks
        ' Tasks are read as children of this opportunity's id and object type. The fill mode
        ' decides between full records and the Exists check used by TaskContainerHasData.
        Return Tasks.FetchChildrenOf(Guid.Empty, Guid.Empty, Me.Id, Me.ObjectTypeId, True, fillRecord)
    End Function

    Protected ReadOnly Property DocumentNumber() As String Implements IHasDocumentNumber.DocumentNumber
        Get
            ' The title serves as the document number for IHasDocumentNumber.
            Return Title
        End Get
    End Property

    Protected Property ContactName() As ContactName Implements IHasContactName.ContactName
        Get
            ' Reads the cached contact's name; the setter below ignores any assigned value.
            EnsurePartner()
            Return _partner.ContactName
        End Get
        Set(ByVal value As ContactName)
        End Set
    End Property

    ''' <summary>
    ''' Only additions, deletions and resets can change whether items exist, so other list changes,
    ''' such as edits to one item, skip the check.
    ''' </summary>
    Private Sub _items_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs) Handles _items.ListChanged
        If e.ListChangedType = ListChangedType.ItemAdded OrElse e.ListChangedType = ListChangedType.ItemDeleted OrElse e.ListChangedType = ListChangedType.Reset Then
            RaiseCalculatedCostHasChanged()
        End If
    End Sub

    Private Function INoteContainer_GetAllNotes() As IEnumerable(Of IObjectNote) Implements INoteContainer.GetAllNotes
        Return Notes
    End Function

    Private Function INoteContainer_GetLastNote() As IObjectNote Implements INoteContainer.GetLastNote
        Return LastNote
    End Function

    ''' <summary>
    ''' Both ids go through their setters, so stale contact and account info is dropped and change
    ''' notifications are raised, the account first.
    ''' </summary>
    Public Sub SetAccountAndContact(ByVal accountId As Guid, ByVal contactId As Guid) Implements IInitializableWithAccountAndContact.SetAccountAndContact
        Me.AccountId = accountId
        Me.ContactId = contactId
    End Sub

End Class
