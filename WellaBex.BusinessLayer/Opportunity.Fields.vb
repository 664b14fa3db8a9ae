Imports WellaBex.CommonData

''' <summary>
''' The state an opportunity keeps: its row, the objects it refers to (loaded on first use) and its
''' child lists.
''' </summary>
Partial Public NotInheritable Class Opportunity

#Region " Row "

    Private _opportunityId As Guid = Guid.NewGuid()
    Private _title As String
    Private _description As String
    Private _nextStep As String
    Private _amount As Decimal
    Private _cost As Decimal
    Private _enteredDate As Date
    Private _closeDate As Date
    Private _creationDate As Date = Date.Now
    Private _lastEdit As Date = Date.Now
    Private _accountId As Guid
    Private _contactId As Guid
    Private _productId As Guid
    Private _salesStageId As Guid
    Private _campaignId As Guid
    Private _formID As Guid
    Private _leadID As Guid
    Private _leadSourceId As Guid
    Private _ownerID As Guid
    Private _isLoading As Boolean
    ''' <summary>
    ''' The scope stamp of the last save that wrote the detail values.
    ''' </summary>
    Private _detailStamp As Date
    Private lastCalculatedCostValue As Boolean

#End Region

#Region " Referenced objects (looked up on first use) "

    Private _account As AccountInfo
    Private _partner As ContactInfo
    Private _product As ProductInfo
    Private _salesStage As SalesStage

#End Region

#Region " Child lists "

    Private _detailDatas As OpportunityDetailDatas
    Private _optionDatas As OpportunityOptionDatas
    Private _tabDatas As OpportunityTabDatas
    Private _notes As OpportunityNotes
    Private _relationships As Relationships
    Private _teamMembers As DecisionTeamMembers
    Private _decisionCriteries As DecisionCriteries
    Private _changeDrivers As ChangeDrivers
    Private _competitorEvaluations As CompetitorEvaluations
    Private _decProcess As Processes
    Private _appProcess As Processes
    Private _closeSteps As Processes
    Private _attachmentsAsync As AsyncLoader(Of OpportunityAttachments) = Me.NewAsyncLoader(Of OpportunityAttachments)(OpportunityAttachments.Loading, AddressOf FetchAttachments)
    Private _objectAttachmentsAsync As AsyncLoader(Of ObjectAttachments) = Me.NewAsyncLoader(Of ObjectAttachments)(ObjectAttachments.Loading, AddressOf FetchObjectAttachments)
    ''' <summary>
    ''' Shows both attachment loaders as one list.
    ''' </summary>
    Private attachmentsWrapper As IAttachmentsCollectionWrapper = New AttachmentsCollectionWrapper(Of OpportunityAttachments)(_objectAttachmentsAsync, _attachmentsAsync)

#End Region

    Partial Protected Class Criteria
        Public OpportunityId As Guid
        ''' <summary>
        ''' With an empty OpportunityId, the opportunity is looked up by these instead.
        ''' </summary>
        Public AccountID As Guid?
        Public ContactID As Guid
        Public Title As String
        Public EnteredDate As Date?
    End Class

    Partial Protected Class RootCriteria
        Public AccountId As Guid
    End Class

End Class
