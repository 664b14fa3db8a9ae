' Holds the list of Campaign objects and loads them through the CSLA DataPortal. A fetch gathers
' the current user's account and contact ID sets and the extension field definitions, then reads
' rows from TCampaigns.SelectAll and builds one Campaign per row. Shared helpers count the leads,
' opportunities, quotations and orders tied to a campaign ID, and build or check a cached snapshot
' through CampaignSnapshotHelper. A shared placeholder list is kept for use before real data
' arrives.
Imports Csla
Imports Csla.Data
Imports WellaBex.DataLayer

Partial Public Class Campaigns
    Inherits CslaBusinessIndexedCollection(Of Campaigns, Campaign)

#Region "Properties"
    ''' <summary>
    ''' Passes straight through to the data layer's flag, so callers can check it before loading
    ''' campaigns.
    ''' </summary>
    Public Shared ReadOnly Property Supported() As Boolean
        Get
            Return DataLayer.TCampaigns.Supported
        End Get
    End Property
#End Region


#Region " Common Methods "

    ''' <summary>
    ''' PrepareFields must run before ValidateSnapshotFields, and the Using block disposes the
    ''' helper even if validation throws.
    ''' </summary>
    Public Shared Function ValidateCachedSnapshot() As Boolean
        Using helper As New CampaignSnapshotHelper
            helper.PrepareFields()
            Return helper.ValidateSnapshotFields()
        End Using
    End Function

#Region "Related Counts"
    Public Shared Function CountOfLeads(ByVal campaignId As Guid) As Integer
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@id", campaignId)
            Return CInt(cmd.ExecuteScalar("Select count(*) From Leads Where CampaignID=@id"))
        End Using
    End Function

    Public Shared Function CountOfOpportunities(ByVal campaignId As Guid) As Integer
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@id", campaignId)
            Return CInt(cmd.ExecuteScalar("Select count(*) From Opportunities Where CampaignID=@id"))
        End Using
    End Function

    Public Shared Function CountOfQuotations(ByVal campaignId As Guid) As Integer
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@id", campaignId)
            Return CInt(cmd.ExecuteScalar("Select count(*) From Quotations Where CampaignID=@id"))
        End Using
    End Function

    ''' <summary>
    ''' Sales are counted from the Orders table.
    ''' </summary>
    Public Shared Function CountOfSales(ByVal campaignId As Guid) As Integer
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@id", campaignId)
            Return CInt(cmd.ExecuteScalar("Select count(*) From Orders Where CampaignID=@id"))
        End Using
    End Function
#End Region

    ' Gets List of Ext. Fields
    Public Shared Function GetExtFieldNames() As WellaBex.DAL.DatabaseFieldInfo()
        Return CampaignSnapshotHelper.GetCustomFields
    End Function

    ''' <summary>
    ''' The helper is disposed after DoWork, whether DoWork succeeds or throws.
    ''' </summary>
    Public Shared Sub CreateCachedSnapshot()
        Using helper As New CampaignSnapshotHelper
            helper.DoWork()
        End Using
    End Sub

#End Region

#Region " Factory Methods "

    ''' <summary>
    ''' Runs when data binding adds a new row; marking the item as a child makes this list its owner
    ''' before it is added.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim item As Campaign = Campaign.NewCampaign
        item.MarkChild()
        MyBase.Add(item)
        Return item
    End Function

    Private Sub New()
        ' prevent direct creation
    End Sub

    ''' <summary>
    ''' Created on first access and then reused by every later caller.
    ''' </summary>
    Private Shared _loading As Campaigns
    Public Shared ReadOnly Property Loading() As Campaigns
        Get
            If _loading Is Nothing Then
                ' Holds one Campaign built with "..loading..", and isChild is False, so the
                ' placeholder is a root list.
                _loading = New Campaigns(New Campaign() {New Campaign("..loading..")}, False)
            End If
            Return _loading
        End Get
    End Property

    ''' <summary>
    ''' Wraps existing Campaign items in a new list, marking it as a child only when the caller
    ''' asks.
    ''' </summary>
    Public Sub New(ByVal elements As System.Collections.Generic.IEnumerable(Of Campaign), ByVal isChild As Boolean)
        If isChild Then MarkAsChild()
        Import(elements, False)
    End Sub

    Private Sub New(ByVal dr As SafeDataReader, ByVal userAccountList As HashSet(Of Guid), _
       ByVal userContactList As HashSet(Of Guid), ByVal fields() As WellaBex.DAL.DatabaseFieldInfo)
        ' Lists built from a shared reader are always children, because a parent object's fetch
        ' drives them.
        MarkAsChild()
        Fetch(dr, userAccountList, userContactList, fields)
    End Sub

    Friend Shared Function NewCampaigns() As Campaigns
        Return New Campaigns()
    End Function


    Public Shared Function GetCampaigns() As Campaigns
        ' Passes Nothing as criteria; the Object overload of DataPortal_Fetch replaces whatever it
        ' receives with a default FindCampaignsCriteria.
        Return DataPortal.Fetch(Of Campaigns)(Nothing)
    End Function

    Public Shared Function GetCampaigns(ByVal filter As FindCampaignsCriteria) As Campaigns
        Return DataPortal.Fetch(Of Campaigns)(filter)
    End Function

    Friend Shared Function GetCampaigns(ByVal dr As SafeDataReader, ByVal userAccountList As HashSet(Of Guid), _
       ByVal userContactList As HashSet(Of Guid), ByVal fields() As WellaBex.DAL.DatabaseFieldInfo) As Campaigns
        Return New Campaigns(dr, userAccountList, userContactList, fields)
    End Function

#End Region

#Region " Search by ID "

    ''' <summary>
    ''' Linear scan that returns the first campaign with a matching ID, or Nothing when none matches
    ''' or the list is empty.
    ''' </summary>
    Public Function GetItem(ByVal id As Guid) As Campaign
        Dim result As Campaign = Nothing
        For Each item As Campaign In Me
            If item.CampaignID = id Then
                result = item
                Exit For
            End If
        Next
        Return result
    End Function

#End Region

#Region " Data Access "

    Public Sub AddItem(item As Campaign)
        ' Marks the item as a child before adding it, the same way AddNewCore does, so this list
        ' owns it; the base AddItem adds it also while the folder's grid holds the list read-only.
        item.MarkChild()
        MyBase.AddItem(item)
    End Sub

    Private Sub DataPortal_Fetch(criteria As Object)
        DataPortal_Fetch(New FindCampaignsCriteria())
    End Sub

    ''' <summary>
    ''' The ID sets and field definitions are gathered before the reader opens, so the open reader
    ''' is the only one in use while rows are read.
    ''' </summary>
    Private Sub DataPortal_Fetch(ByVal criteria As FindCampaignsCriteria)
        ' Use UserAccountIdList, in order to get ALL user accounts,
        ' NOT from the current account only.
        Dim accIdList As HashSet(Of Guid) = DatabaseHelper.GetUserAccountIdList(ConnectionManager.UserId)
        Dim cntIdList As HashSet(Of Guid) = DatabaseHelper.GetUserContactIdList(ConnectionManager.UserId)

        ' Fetch Ext. Fields
        Dim extFields() As WellaBex.DAL.DatabaseFieldInfo = GetExtFieldNames()

        ' Find fields
        Dim findCriteria As New WellaBex.DataLayer.CampaignSearchCriteria
        ' Only CurrentDate is copied into the data-layer criteria; the search text goes to
        ' SelectAll as its own argument.
        findCriteria.CurrentDate = criteria.CurrentDate

        ' Get Data
        Using dr As New SafeExclusiveDataReader(TCampaigns.SelectAll(criteria.Search, findCriteria))
            ' The reader is closed when the Using block ends, before FetchDetails runs.
            Fetch(dr, accIdList, cntIdList, extFields)
        End Using

        ' arrange users and activities
        Me.FetchDetails()
        Me.FetchDetails()
    End Sub

    Private Sub Fetch(ByVal dr As SafeDataReader, ByVal accIdList As HashSet(Of Guid), ByVal cntIdList As HashSet(Of Guid), _
        ByVal extFields() As WellaBex.DAL.DatabaseFieldInfo)
        ' Rows are added between StartFetch and EndFetch in the order the reader returns them;
        ' keep new adds inside that bracket.
        StartFetch()
        Dim selfId As Guid = ConnectionManager.UserId
        Do While dr.Read
            Dim cmp As Campaign = Campaign.GetCampaign(dr, extFields)
            MyBase.Add(cmp)
        Loop
        EndFetch()
    End Sub
#End Region

    #Region " Nested Classes "

    ''' <summary>
    ''' Holds an account name, product and stage as read-only strings, each set once in the
    ''' constructor.
    ''' </summary>
    Private Class FindCriteria
        Public ReadOnly Property Product As String
        Public ReadOnly Property CampaignsStage As String
        Public ReadOnly Property AccountName As String
        Public Sub New(ByVal accountName As String, ByVal product As String, ByVal CampaignsStage As String)
            Me.Product = product
            Me.CampaignsStage = CampaignsStage
            Me.AccountName = accountName
        End Sub
    End Class

#End Region
End Class
