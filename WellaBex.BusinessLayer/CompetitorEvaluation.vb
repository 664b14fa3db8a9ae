' Defines a CSLA editable child object for one competitor evaluation linked to an opportunity and
' an account, plus the child list that holds one opportunity's evaluations. A single object comes
' either from a DataPortal call keyed by the private Criteria or from a reader row passed in by
' the list; in both cases FetchObject copies the columns and marks the object old. Insert and
' update both go through FillParameters, which copies the fields into a data-layer table object.
' Before saving, the list writes its parent opportunity's id into every item.
Imports Csla
Imports Csla.Data

<Serializable()> _
Public NotInheritable Class CompetitorEvaluation

    Inherits CslaBusinessBase(Of CompetitorEvaluation)

    Implements WellaBex.CommonData.IAccountRefObject
    Implements WellaBex.CommonData.IHasAuditInfo

#Region " Private Fields "

    ''' <summary>
    ''' New objects start with a fresh Guid, so an unsaved evaluation already has an identity; a
    ''' fetch replaces it with the stored one.
    ''' </summary>
    Private _competitorEvaluationId As Guid = Guid.NewGuid
    Private _position As String = String.Empty
    Private _rank As Integer = 0
    Private _uniqueAdvantage As String = String.Empty
    Private _opportunityId As Guid = Guid.Empty
    Private _accountId As Guid = Guid.Empty
    ''' <summary>
    ''' Cached account lookup for AccountName; the AccountId setter clears it so the next read loads
    ''' the new account.
    ''' </summary>
    Private _account As AccountInfo = Nothing

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Private so callers must use the factory methods; the CSLA data portal can still construct
    ''' the object through it.
    ''' </summary>
    Private Sub New()
        ' Require use of factory methods

    End Sub

    ''' <summary>
    ''' Used when a parent list reads several rows: the object is marked as a child so it is saved
    ''' through its parent, then filled from the reader's current row, which the caller must already
    ''' have advanced with Read.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader)
        MarkAsChild()
        FetchObject(reader)
    End Sub

#End Region

#Region " Factory "

    Public Shared Function NewCompetitorEvaluation() As CompetitorEvaluation
        ' Ends in DataPortal_Create, which marks the new object as a child.
        Return DataPortal.Create(Of CompetitorEvaluation)(Nothing)
    End Function

    ''' <summary>
    ''' Does not call Read itself; the caller positions the reader on a row first.
    ''' </summary>
    Public Shared Function GetCompetitorEvaluation(ByVal reader As SafeDataReader) As CompetitorEvaluation
        Return New CompetitorEvaluation(reader)
    End Function

    Public Shared Function GetCompetitorEvaluation(ByVal competitorevaluationId As Guid) As CompetitorEvaluation
        Return DataPortal.Fetch(Of CompetitorEvaluation)(New Criteria(competitorevaluationId))
    End Function

    Public Shared Sub DeleteCompetitorEvaluation(ByVal competitorevaluationId As Guid)
        DataPortal.Delete(New Criteria(competitorevaluationId))
    End Sub

#End Region

#Region " DataPortal "

#Region " Create "

    ''' <summary>
    ''' RunLocal keeps creation on the client, because nothing is loaded from the database for a new
    ''' object.
    ''' </summary>
    <RunLocal()> _
    Protected Sub DataPortal_Create(ByVal criteria As Object)
        MarkAsChild()
    End Sub

#End Region

#Region " Fetch "

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
        Using reader As New SafeExclusiveDataReader(WellaBex.DataLayer.TCompetitorEvaluation.SelectOne(criteria.CompetitorEvaluationId))
            reader.Read()
            FetchObject(reader)
            ' Rules are checked after loading so the broken-rule state matches the stored values;
            ' for example, an empty UniqueAdvantage makes the object invalid straight away.
            ValidationRules.CheckRules()
        End Using
    End Sub

#Region "CreationDate and LastEditDate for fetch"

    ''' <summary>
    ''' Audit timestamps set only by FetchObject; on a new object they keep their default value.
    ''' </summary>
    Private _creationDate As DateTime
    Private _lastEditDate As DateTime

    Public ReadOnly Property CreationDate As DateTime Implements CommonData.IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Public ReadOnly Property LastEditDate As DateTime Implements CommonData.IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

#End Region

    Private Sub FetchObject(ByVal dr As SafeDataReader)

        _competitorEvaluationId = dr.GetGuid("CompetitorEvaluationId")
        _position = dr.GetString("Position")
        ' Rank is read as a 16-bit column and widened to Integer, so a stored 3 becomes _rank = 3.
        _rank = dr.GetInt16("Rank")
        _uniqueAdvantage = dr.GetString("UniqueAdvantage")
        _opportunityId = dr.GetGuid("OpportunityId")
        _accountId = dr.GetGuid("AccountId")

        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")

        ' Marks the loaded object as existing, so a later save updates the row instead of
        ' inserting it.
        MarkOld(True)
    End Sub

#End Region

#Region " Insert "

    Protected Overrides Sub DataPortal_Insert()
        Dim competitorTable As New WellaBex.DataLayer.TCompetitorEvaluation
        FillParameters(competitorTable)
        competitorTable.Insert(Me)
        ' Copies back the id that the table object holds after Insert, keeping this object's
        ' identity in step with the stored row.
        _competitorEvaluationId = competitorTable.CompetitorEvaluationId
    End Sub

#End Region

#Region " Update "

    Protected Overrides Sub DataPortal_Update()
        ' A clean object skips the database write.
        If IsDirty Then
            Dim competitorTable As New WellaBex.DataLayer.TCompetitorEvaluation
            FillParameters(competitorTable)
            competitorTable.Update(Me)
        End If
    End Sub

#End Region

#Region " Delete "

    Protected Overrides Sub DataPortal_DeleteSelf()
        ' Deletes by this object's own id, through the same path as the shared
        ' DeleteCompetitorEvaluation factory.
        DataPortal_Delete(New Criteria(Me._competitorEvaluationId))
    End Sub

    Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)
        WellaBex.DataLayer.TCompetitorEvaluation.Delete(criteria.CompetitorEvaluationId, Settings.DelArgs(CommonData.ObjectTypeID.CompetitorEvaluationId))
    End Sub

    ''' <summary>
    ''' Only a dirty object that is already stored is deleted. A new or clean one returns
    ''' without touching the database.
    ''' </summary>
    Friend Sub DeleteSelf()
        If Not Me.IsDirty Then Return
        If Me.IsNew Then Return
        ' tell the database to delete us
        DataPortal_DeleteSelf()
    End Sub

#End Region

#End Region

#Region " Auto-generated Methods "

#Region " Common "

    ''' <summary>
    ''' Shared by insert and update, so both write the same six columns; the audit dates are not
    ''' copied.
    ''' </summary>
    Private Sub FillParameters(ByVal competitorTable As WellaBex.DataLayer.TCompetitorEvaluation)
        competitorTable.CompetitorEvaluationId = _competitorEvaluationId
        competitorTable.Position = _position
        competitorTable.Rank = _rank
        competitorTable.UniqueAdvantage = _uniqueAdvantage
        competitorTable.OpportunityId = _opportunityId
        competitorTable.AccountId = _accountId
    End Sub

    Private Sub AddCustomRules()
    End Sub

    Private Sub AddSharedCustomRules()
    End Sub

    Protected Overrides Sub AddInstanceBusinessRules()
        ' add instance validation rules
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()
        ' Position may be empty but is limited to 1024 characters, while UniqueAdvantage must be
        ' non-empty.
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringMaxLength, _
                        New Csla.Validation.CommonRules.MaxLengthRuleArgs("Position", 1024))
        ValidationRules.AddRule(AddressOf Csla.Validation.CommonRules.StringRequired, _
                                "UniqueAdvantage")
    End Sub

    ''' <summary>
    ''' Shared rules are registered once for the type, while AddInstanceBusinessRules adds rules to
    ''' each object.
    ''' </summary>
    Protected Overrides Sub AddBusinessRules()
        ' add the rules we have written ourselves
        AddSharedCommonRules() ' and any written by CodeSmith
        AddSharedCustomRules()
    End Sub

#End Region

#Region " Criteria "

    ''' <summary>
    ''' Serializable so the criteria can travel through the data portal.
    ''' </summary>
    <Serializable()> _
    Private Class Criteria

        Public CompetitorEvaluationId As Guid

        Public Sub New(ByVal competitorevaluationId As Guid)
            Me.CompetitorEvaluationId = competitorevaluationId
        End Sub

    End Class

#End Region

#Region " GetIdValue "

    ''' <summary>
    ''' Gives the base class the Guid as this object's identity value.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return Me._competitorEvaluationId
    End Function

#End Region

#End Region

#Region " IAccountRefObject "

    Public Property AccountId() As Guid
        Get
            Return _accountId
        End Get
        Set(ByVal value As Guid)
            ' Only a real change clears the cached account and marks the property changed, so
            ' assigning the same id leaves the object clean.
            If _accountId <> value Then
                _accountId = value
                _account = Nothing
                PropertyHasChanged("AccountId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Explicit private implementation: through the interface the id is read-only, while the class
    ''' itself exposes a writable AccountId.
    ''' </summary>
    Private ReadOnly Property IAccountRefObject_AccountId() As Guid Implements CommonData.IAccountRefObject.AccountId
        Get
            Return AccountId
        End Get
    End Property

#End Region

#Region " Public Properties "

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _competitorEvaluationId
        End Get
    End Property

    ''' <summary>
    ''' Marks the id as primary key and identity for data-bound designers.
    ''' </summary>
    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property CompetitorEvaluationId() As Guid
        Get
            Return Me._competitorEvaluationId
        End Get
    End Property

    Public Property Position() As String
        Get
            Return _position
        End Get
        Set(ByVal value As String)
            ' Nothing is stored as an empty string, so the field stays non-null and the length
            ' rule always sees a string.
            If value Is Nothing Then value = String.Empty
            If _position <> value Then
                _position = value
                PropertyHasChanged("Position")
            End If
        End Set
    End Property

    Public Property Rank() As Integer
        Get
            Return _rank
        End Get
        Set(ByVal Value As Integer)
            ' Assigning the same rank again does not mark the object dirty.
            If (_rank <> value) Then
                _rank = Value
                PropertyHasChanged("Rank")
            End If
        End Set
    End Property

    Public Property UniqueAdvantage() As String
        Get
            Return _uniqueAdvantage
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _uniqueAdvantage <> value Then
                _uniqueAdvantage = value
                PropertyHasChanged("UniqueAdvantage")
            End If
        End Set
    End Property

    Public Property OpportunityId() As Guid
        Get
            Return _opportunityId
        End Get
        Set(ByVal value As Guid)
            If _opportunityId <> value Then
                _opportunityId = value
                PropertyHasChanged("OpportunityId")
            End If
        End Set
    End Property

#Region " Account "

    ''' <summary>
    ''' Loads the account on first read; if the lookup returns Nothing, an empty string is returned
    ''' and the lookup is retried on the next read.
    ''' </summary>
    Public ReadOnly Property AccountName() As String
        Get
            If _account Is Nothing Then
                _account = AccountInfo.GetAccountInfo(_accountId)
            End If

            If _account Is Nothing Then
                Return ""
            Else
                Return _account.ToString
            End If
        End Get
    End Property

#End Region

#End Region

End Class

<Serializable()> _
Public Class CompetitorEvaluations


    Inherits CslaBusinessCollectionBase(Of CompetitorEvaluations, CompetitorEvaluation)

#Region " Business Methods "

#Region " Private Fields "

    ''' <summary>
    ''' Opportunity id that the list stamps on its items; set by the reader constructor or by
    ''' DataPortal_Fetch.
    ''' </summary>
    Private _parentID As Guid

#End Region

    ''' <summary>
    ''' Data binding's AddNew ends here; the new child is added to the list and returned so the
    ''' binding source can edit it.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim item As CompetitorEvaluation = CompetitorEvaluation.NewCompetitorEvaluation
        Me.Add(item)
        Return item
    End Function

    Private Sub New()
        ' Require use of Factory methods
    End Sub

    ''' <summary>
    ''' Loads a child list from a reader supplied by the parent; the parent id is stored before
    ''' Fetch so it is already set while rows are added.
    ''' </summary>
    Private Sub New(ByVal dr As SafeDataReader, ByVal parentID As Guid)
        MarkAsChild()
        _parentID = parentID
        Me.Fetch(dr)
    End Sub

    Friend Shared Function GetCompetitorEvaluations(ByVal dr As SafeDataReader, ByVal parentID As Guid) As CompetitorEvaluations
        Return New CompetitorEvaluations(dr, parentID)
    End Function

    Public Shared Function GetCompetitorEvaluationsForOpportunity(ByVal opportunityId As Guid) As CompetitorEvaluations
        Return DataPortal.Fetch(Of CompetitorEvaluations)(New OpportunityCriteria(opportunityId))
    End Function

    ''' <summary>
    ''' Adds a competitor evaluation to the list
    ''' </summary>
    ''' <param name="item">Competitor evaluation to add</param>
    Public Sub AddItem(ByVal item As CompetitorEvaluation)
        Me.Add(item)
    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As OpportunityCriteria)
        Using reader As New SafeExclusiveDataReader(WellaBex.DataLayer.TCompetitorEvaluation.SelectAllForOpportunity(criteria.OpportunityId))
            _parentID = criteria.OpportunityId
            Me.Fetch(reader)
        End Using
    End Sub

#Region " Prepare Child "

    Protected Overrides Sub PrepareItem(ByVal item As CompetitorEvaluation)
        MyBase.PrepareItem(item)
        ' Each prepared item is put onto the list's parent opportunity, replacing any
        ' OpportunityId it had.
        item.OpportunityId = _parentID
    End Sub

#End Region

    ''' <summary>
    ''' Each row becomes one child through the reader constructor; an empty reader gives an empty
    ''' list.
    ''' </summary>
    Private Sub Fetch(ByVal reader As SafeDataReader)
        StartFetch()
        Do While (reader.Read)
            Me.Add(CompetitorEvaluation.GetCompetitorEvaluation(reader))
        Loop
        EndFetch()
    End Sub

    Friend Sub Update(ByVal opp As Opportunity)
        Dim item As CompetitorEvaluation
        ' The parent's id is copied to every item before saving, so evaluations added before the
        ' opportunity was stored are written with its current id.
        For Each item In Me
            item.OpportunityId = opp.OpportunityID
        Next
        Me.SaveAllItems()
    End Sub

    Private Class OpportunityCriteria
        Public OpportunityId As Guid
        Public Sub New(ByVal opportunityId As Guid)
            Me.OpportunityId = opportunityId
        End Sub
    End Class

#End Region

End Class
