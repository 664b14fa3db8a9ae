Imports WellaBex.CommonData

''' <summary>
''' The state a contact keeps: its row (in _info), the objects it refers to (looked up on first use)
''' and its child lists, each loaded in the background on first use.
''' </summary>
Partial Public NotInheritable Class Contact

#Region " Row "

    Private _info As New ContactClassInfo
    Private _creation As Date = Date.Now
    Private _lastedit As Date = Date.Now
    Private _isLoading As Boolean
    ''' <summary>
    ''' The scope stamp of the last save that wrote the detail values.
    ''' </summary>
    Private _detailStamp As Date

#End Region

#Region " Referenced objects (looked up on first use) "

    Private _account As AccountInfo
    Private _owner As UserInfo

#End Region

#Region " Child lists "

    ''' <summary>
    ''' ContactBatchLoader flushes its batch once more contacts than this are queued.
    ''' </summary>
    Private Const max_batch_count As Integer = 32

    Private _detailDatas As ContactDetailDatas
    Private _coords As Coords
    Private _allActivities As System.ComponentModel.BindingList(Of Object)
    Private _notes As AsyncLoader(Of ContactNotes) = Me.NewAsyncLoader(Of ContactNotes)(AddressOf ContactNotes.Loading, AddressOf FetchNotes)
    Friend _activities As AsyncLoader(Of Activities) = Me.NewAsyncLoader(Of Activities)(Activities.Loading, AddressOf FetchActivities)
    Friend _tasks As AsyncLoader(Of Tasks) = Me.NewAsyncLoader(Of Tasks)(Tasks.Loading, AddressOf FetchTasks)
    Private _actionPlans As AsyncLoader(Of ActionPlans) = Me.NewAsyncLoader(Of ActionPlans)(ActionPlans.Loading, AddressOf FetchActionPlans)
    Private _contactTypes As New AsyncLoader(Of ContactContactTypes)(Me, ContactContactTypes.Loading, AddressOf FetchContactTypes, AddressOf FetchContactTypes)
    Private _contactProducts As New AsyncLoader(Of ContactContactProducts)(Me, ContactContactProducts.Loading, AddressOf FetchContactProducts, AddressOf FetchContactProducts)
    Private _optionDatas As AsyncLoader(Of ContactOptionDatas) = Me.NewAsyncLoader(Of ContactOptionDatas)(ContactOptionDatas.Loading, AddressOf FetchOptionDatas)
    Private _tabDatas As AsyncLoader(Of ContactTabDatas) = Me.NewAsyncLoader(Of ContactTabDatas)(ContactTabDatas.Loading, AddressOf FetchTabDatas)
    Private _opportunities As AsyncLoader(Of Opportunities) = Me.NewAsyncLoader(Of Opportunities)(Opportunities.Loading, AddressOf FetchOpportunities)
    Private _quotations As AsyncLoader(Of Quotations) = Me.NewAsyncLoader(Of Quotations)(Quotations.Loading, AddressOf FetchQuotations)
    Private _sales As AsyncLoader(Of Sales) = Me.NewAsyncLoader(Of Sales)(Sales.Loading, AddressOf FetchSales)
    Private _relationships As AsyncLoader(Of Relationships) = Me.NewAsyncLoader(Of Relationships)(Relationships.Loading, AddressOf FetchRelationships)
    Private _attachments As AsyncLoader(Of Attachments) = Me.NewAsyncLoader(Of Attachments)(Attachments.Loading, AddressOf FetchAttachments)
    Private _objectAttachments As AsyncLoader(Of ObjectAttachments) = Me.NewAsyncLoader(Of ObjectAttachments)(ObjectAttachments.Loading, AddressOf FetchObjectAttachments)
    ''' <summary>
    ''' Shows both attachment loaders as one list.
    ''' </summary>
    Private attachmentsWrapper As IAttachmentsCollectionWrapper = New AttachmentsCollectionWrapper(Of Attachments)(_objectAttachments, _attachments)

#End Region

    Partial Protected Class Criteria
        Public ContactId As Guid
        Public NewObjectMode As NewObjectMode
        ''' <summary>
        ''' With an empty ContactId, the contact is looked up by these instead.
        ''' </summary>
        Public AccountID As Guid?
        Public ContactName As ContactName
    End Class

    Partial Protected Class RootCriteria
        Public AccountId As Guid
    End Class

End Class
