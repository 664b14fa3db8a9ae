' Holds a bindable list of Lead children and the shared operations around it: a support flag,
' checks and rebuilds of a cached lead snapshot through LeadSnapshotHelper, and a placeholder list
' shown while loading. The public GetLeads overloads wrap a FindLeadsCriteria in
' FindLeadsCriteriaPrivate and fetch through the data portal. The fetch first decides from the
' user's permission whether to limit leads by owner, then queries TLeads with the search and
' advanced criteria. Next it builds each Lead with the snapshot's custom fields, keeps only leads
' the user may see, and finally calls FetchDetails.
Imports Csla
Imports Csla.Core
Imports System.Linq
Imports System.Collections.Generic
Imports System.ComponentModel
Imports WellaBex.DataLayer
Imports WellaBex.DAL
Imports WellaBex.Reporting

#Region "Collection Items"

''' <summary>
''' Leads list class
''' </summary>
<Serializable()> _
Partial Public Class Leads
    Inherits CslaBusinessIndexedCollection(Of Leads, Lead)



    Public Shared ReadOnly Property Supported() As Boolean
        Get
            Return TLeads.Supported
        End Get
    End Property

        ''' <summary>
        ''' PrepareFields runs before ValidateSnapshotFields on the same helper, and the helper is
        ''' disposed even if validation throws.
        ''' </summary>
        Public Shared Function ValidateCachedSnapshot() As Boolean
            Using helper = New LeadSnapshotHelper()
                helper.PrepareFields()
                Return helper.ValidateSnapshotFields()
            End Using
        End Function

        ''' <summary>
        ''' The same custom field list is passed to Lead.GetLead during fetch and to SelectAllLeads
        ''' for reports.
        ''' </summary>
        Public Shared Function GetExtFieldNames() As DatabaseFieldInfo()
            Return LeadSnapshotHelper.GetCustomFields()
        End Function

        Public Shared Sub CreateCachedSnapshot()
            Using helper As New LeadSnapshotHelper()
                helper.DoWork()
            End Using
        End Sub

        Protected Overrides Function AddNewCore() As Object
            Dim child As Lead = Lead.NewLead(NewObjectMode.Normal)
            child.MarkChild()
            Me.Add(child)
            Return child
        End Function

#Region " Constructors "

        Private Sub New()
            ' force use of factory methods
        End Sub

#End Region

#Region " Factory Methods "

        Private Shared _loading As Leads

        ''' <summary>
        ''' Instance of Leads holding a single placeholder lead shown while loading
        ''' </summary>
        Public Shared ReadOnly Property Loading() As Leads
            Get
                ' Created on first access and then returned to every caller as the same instance;
                ' it is not marked as a child.
                If (_loading Is Nothing) Then
                    _loading = New Leads(New Lead() {New Lead("..loading..")}, False)
                End If
                Return _loading
            End Get
        End Property

        ''' <summary>
        ''' isChild alone decides whether the list is marked as a child before the elements are
        ''' imported.
        ''' </summary>
        Public Sub New(ByVal elements As IEnumerable(Of Lead), ByVal isChild As Boolean)
            If isChild Then
                Me.MarkAsChild()
            End If
            Me.Import(elements, False)
        End Sub

        ''' <summary>
        ''' Lets a parent that already holds a reader build a child list of leads, using the same
        ''' owner filtering as the data portal fetch.
        ''' </summary>
        Private Sub New(ByVal dr As Csla.Data.SafeDataReader, ByVal userList As HashSet(Of Guid), ByVal fields() As DatabaseFieldInfo)
            Me.MarkAsChild()
            Me.Fetch(dr, userList, fields)
        End Sub

        ''' <summary>
        ''' Creates new Leads object containing list of Lead items
        ''' </summary>
        Friend Shared Function NewLeads() As Leads
            Return New Leads()
        End Function

        ''' <summary>
        ''' Factory method. Loads a <see cref="Leads" /> object, based on given parameters.
        ''' </summary>
        ''' <returns>A reference to the fetched <see cref="Leads" /> object.</returns>
        Public Shared Function GetLeads() As Leads
            ' The Nothing criteria is handled by DataPortal_Fetch(Object), which runs the full
            ' fetch with an empty FindLeadsCriteriaPrivate.
            Return DataPortal.Fetch(Of Leads)(Nothing)
        End Function

        ''' <summary>
        ''' FirstOrDefault yields Guid.Empty for an empty sequence, so the result is Nothing only
        ''' when ids itself is Nothing.
        ''' </summary>
        Private Shared Function GetFirst(ByVal ids As IEnumerable(Of Guid)) As Guid?
            If (ids Is Nothing) Then
                Return Nothing
            Else
                Return ids.FirstOrDefault()
            End If
        End Function

        ''' <summary>
        ''' Only stage, status, search text and the email requirement are copied; campaign, source
        ''' and view mode keep their defaults, and advanced criteria are attached only when CoreSet
        ''' is True.
        ''' </summary>
        Public Shared Function GetLeads(ByVal args As LeadSearchInfo, ByVal host As IAsyncOpHost) As Leads
            Dim c As New Leads.FindLeadsCriteria()
            c.LeadStageID = args.StageID
            c.LeadStatusID = args.StatusID
            c.Search = args.Search
            c.RequireEmail = args.RequireEmail

            Dim c2 As New Leads.FindLeadsCriteriaPrivate()
            c2.Crit = c

            If args.CoreSet Then
                c2.Advanced = args.CoreInfo.ToTData()
            End If

            Return DataPortal.Fetch(Of Leads)(c2)
        End Function

        Public Shared Function GetLeads(ByVal filter As Leads.FindLeadsCriteria) As Leads
            Dim c As New Leads.FindLeadsCriteriaPrivate()
            c.Crit = filter
            Return DataPortal.Fetch(Of Leads)(c)
        End Function

        ''' <summary>
        ''' Builds the list directly from the caller's reader without going through the data portal.
        ''' </summary>
        Friend Shared Function GetLeads(ByVal dr As Csla.Data.SafeDataReader, ByVal userList As HashSet(Of Guid), ByVal fields() As DatabaseFieldInfo) As Leads
            Return New Leads(dr, userList, fields)
        End Function

#End Region

    ''' <summary>
    ''' Returns the first lead whose LeadID matches, or Nothing when there is none.
    ''' </summary>
    Public Function GetItem(ByVal id As System.Guid) As Lead
        Dim item As Lead = Nothing
        For Each re As Lead In Me
            If re.LeadID = id Then
                item = re
                Exit For
            End If
        Next
        Return item
    End Function

    ''' <summary>
    ''' The lead is marked as a child before it is added, so it is treated like leads created by
    ''' AddNewCore.
    ''' </summary>
    Public Sub AddItem(ByVal item As Lead)
        item.MarkChild()
        Add(item)
    End Sub

    Partial Private Class FindCriteria
        Public Sub New(ByVal accountName As String, ByVal product As String, ByVal LeadsStage As String)
            Me.Product = product
            Me.LeadsStage = LeadsStage

            Me.AccountName = accountName
        End Sub
    End Class

    ''' <summary>
    ''' Covers fetches whose criteria has no more specific overload by running the normal fetch with
    ''' empty criteria.
    ''' </summary>
    Private Sub DataPortal_Fetch(ByVal criteria As Object)
        Me.DataPortal_Fetch(New FindLeadsCriteriaPrivate())
    End Sub

    Public Shared Function GetAllLeads(ByVal query As IReportingParameters) As DataTable
        Return TLeads.SelectAllLeads(LeadSnapshotHelper.GetCustomFields(), query)
    End Function

    ''' <summary>
    ''' Fetch Lead list from DB, note: filtering is done on database level...
    ''' </summary>
    Private Sub DataPortal_Fetch(ByVal crit As FindLeadsCriteriaPrivate)
        Dim filter = crit.Crit
        Dim userList As HashSet(Of Guid)

        ' With lead manager permission userList stays Nothing, which turns off owner filtering;
        ' otherwise it holds the ids returned for the current user.
        If Settings.HasAccessToAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_LEADMANAGER) Then
            'if user can see all contacts get null
            userList = Nothing
        Else
            userList = DatabaseHelper.GetUserIdList(ConnectionManager.UserId)
        End If
        Dim ext() As DatabaseFieldInfo = Leads.GetExtFieldNames()

        Dim advCriteria As New TLeadSearchCriteria()
        advCriteria.CampaignID = filter.CampaignID
        advCriteria.LeadSourceID = filter.LeadSourceID
        advCriteria.LeadViewModeID = filter.LeadViewModeID
        advCriteria.LeadStageID = filter.LeadStageID
        advCriteria.LeadStatusID = filter.LeadStatusID

        ' userList goes both to the query and to Fetch, so ownership is checked in the database
        ' and again in memory.
        Using dr As New SafeExclusiveDataReader(TLeads.SelectAll(filter.Search, advCriteria, crit.Advanced, userList, crit.Crit.RequireEmail))
            Me.Fetch(dr, userList, ext)
        End Using

        ' Runs only after the reader has been closed and every visible lead has been added.
        Me.FetchDetails()

    End Sub

    Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader, ByVal userIDs As HashSet(Of Guid), ByVal extFields() As DatabaseFieldInfo)
        MyBase.StartFetch()

        While dr.Read()
            Dim temp As Lead = Lead.GetLead(dr, extFields)

            ' A row is kept only when no owner list applies or the list contains its OwnerId; for
            ' example, with owners {A, B} a lead owned by C is read but not added.
            If userIDs Is Nothing OrElse userIDs.Contains(temp.OwnerId) Then
                Me.Add(temp)
            End If
        End While

        MyBase.EndFetch()
    End Sub

End Class

#End Region
