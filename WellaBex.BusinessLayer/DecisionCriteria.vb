' Business object for one decision criterion, holding a description, a rank, a unique advantage
' and a link to a decision team member, together with its collection DecisionCriteries.
' DecisionCriteria loads itself through the data portal or from a reader row handed over by the
' collection. It saves through the DataLayer.TDecisionCriteria table and reads its team member's
' name and role lazily, caching the member it looks up. DecisionCriteries loads all criteria of
' one opportunity, through the data portal or from a reader, and turns each row into a child
' DecisionCriteria. FetchObject marks every loaded object old, so saving it runs an update rather
' than an insert.
Imports WellaBex
Imports WellaBex.CommonData
Imports Csla
Imports Csla.Validation

#If cslaMetaGenerationSupport = 1 Then
<MetaDataGenerate()> _
#End If
<Serializable()> Partial Public Class DecisionCriteria
    Inherits CslaBusinessBase(Of DecisionCriteria)
    Implements CommonData.IHasAuditInfo

#Region " Business Methods "

    ''' <summary>
    ''' Starts as a fresh Guid, so a new criterion has an id before it is saved; DataPortal_Insert
    ''' replaces it with the id the table holds after inserting.
    ''' </summary>
    Private _decisionCriteriaId As Guid = Guid.NewGuid()

    Private _description As String = String.Empty

    Private _rank As Integer = 0

    Private _uniqueAdvantage As String = String.Empty

    ''' <summary>
    ''' Stays empty until a team member is set; the RootCriteria create path fills it.
    ''' </summary>
    Private _decisionTeamMemberId As Guid = Guid.Empty
    ''' <summary>
    ''' The team member of _decisionTeamMemberId, looked up on first use.
    ''' </summary>
    Private _decisionTeamMember As DecisionTeamMember

#End Region

    Public Overrides ReadOnly Property Id As Guid
        Get
            Return _decisionCriteriaId
        End Get
    End Property

    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property DecisionCriteriaId As Guid
        Get
            Return _decisionCriteriaId
        End Get
    End Property

    Public Property Description As String
        Get
            Return _description
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _description <> value Then
                _description = value
                PropertyHasChanged("Description")
            End If
        End Set
    End Property

    Public Property Rank As Integer
        Get
            Return _rank
        End Get
        Set(ByVal value As Integer)
            If _rank <> value Then
                _rank = value
                PropertyHasChanged("Rank")
            End If
        End Set
    End Property

    Public Property UniqueAdvantage As String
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

    Public Property DecisionTeamMemberId As Guid
        Get
            Return _decisionTeamMemberId
        End Get
        Set(ByVal value As Guid)
            If _decisionTeamMemberId <> value Then
                _decisionTeamMemberId = value
                ' Clears the cached member so that TeamMember and Role look up the new member on
                ' their next read.
                _decisionTeamMember = Nothing
                PropertyHasChanged("DecisionTeamMemberId")
            End If
        End Set
    End Property


    ''' <summary>
    ''' Looks the member up on first read and caches it for Role as well. When the lookup gives
    ''' Nothing, it returns an empty string, and the lookup runs again on every later read because
    ''' nothing was cached.
    ''' </summary>
    Public ReadOnly Property TeamMember As [String]
        Get
            If _decisionTeamMember Is Nothing Then
                _decisionTeamMember = DecisionTeamMember.GetDecisionTeamMember(_decisionTeamMemberId)
            End If
            If _decisionTeamMember Is Nothing Then
                Return ""
            End If
            Return _decisionTeamMember.ToString()
        End Get
    End Property

    ''' <summary>
    ''' Shares the cached member with TeamMember, so whichever of the two is read first does the
    ''' lookup.
    ''' </summary>
    Public ReadOnly Property Role As [String]
        Get
            If _decisionTeamMember Is Nothing Then
                _decisionTeamMember = DecisionTeamMember.GetDecisionTeamMember(_decisionTeamMemberId)
            End If
            If _decisionTeamMember Is Nothing Then
                Return [String].Empty
            End If
            Return _decisionTeamMember.Role
        End Get
    End Property

    Protected Overrides Function GetIdValue() As Object
        Return _decisionCriteriaId
    End Function

#Region " Validation Rules "

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()

    End Sub

    ''' <summary>
    ''' Instance rules come only from AddCustomRules, which adds none.
    ''' </summary>
    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    ''' <summary>
    ''' Description may hold up to 1024 characters and UniqueAdvantage must not be empty. A new
    ''' criterion is therefore invalid until UniqueAdvantage is set, and CheckRules in the create
    ''' methods reports this at once.
    ''' </summary>
    Private Sub AddSharedCommonRules()
        ValidationRules.AddRule( _
            AddressOf CommonRules.StringMaxLength, _
            New CommonRules.MaxLengthRuleArgs("Description", 1024))
        ValidationRules.AddRule( _
          AddressOf CommonRules.StringRequired, _
          "UniqueAdvantage")
    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

#End Region

#Region " Factory Methods "

    Private Sub New()
        ' requires use of factory methods
    End Sub
    ''' <summary>
    ''' Used for rows the collection reads: the object is a child, and its state comes from the
    ''' current reader row.
    ''' </summary>
    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)
        MarkAsChild()
        FetchObject(reader)
    End Sub

    ''' <summary>
    ''' Creates a child criterion. DataPortal_Create does not read the Guid in the Criteria object,
    ''' so the id comes from the field initializer.
    ''' </summary>
    Public Shared Function NewDecisionCriteria() As DecisionCriteria
        Return DataPortal.Create(Of DecisionCriteria)(New Criteria(Guid.NewGuid()))
    End Function

    ''' <summary>
    ''' Creates a root (not child) criterion tied to the team member; an empty member id is refused
    ''' with ArgumentException.
    ''' </summary>
    Public Shared Function NewDecisionCriteria(ByVal teamMemberId As Guid) As DecisionCriteria
        If teamMemberId.Equals(Guid.Empty) Then
            Throw New System.ArgumentException("decisionteammemberid")
        End If
        Return DataPortal.Create(Of DecisionCriteria)(New RootCriteria(teamMemberId))
    End Function

    Friend Shared Function GetDecisionCriteria(ByVal reader As Csla.Data.SafeDataReader) As DecisionCriteria
        Return New DecisionCriteria(reader)
    End Function

    Public Shared Function GetDecisionCriteria(ByVal criteriaId As Guid) As DecisionCriteria
        Return DataPortal.Fetch(Of DecisionCriteria)(New Criteria(criteriaId))
    End Function

    Public Shared Sub DeleteDecisionCriteria(ByVal criteriaId As Guid)
        DataPortal.Delete(New Criteria(criteriaId))
    End Sub

    <Serializable()> _
    Protected Class Criteria
        Public DecisionCriteriaId As Guid
        Public Sub New(ByVal criteriaId As Guid)
            Me.DecisionCriteriaId = criteriaId
        End Sub
    End Class

    Protected Class RootCriteria
        Public DecisionTeamMemberId As Guid
        Public Sub New(ByVal teamMemberId As Guid)
            Me.DecisionTeamMemberId = teamMemberId
        End Sub
    End Class

    ''' <summary>
    ''' RunLocal keeps creation on the client. This overload makes the object a child and runs the
    ''' rules, so the object starts with its broken rules known.
    ''' </summary>
    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal crit As Criteria)
        MarkAsChild()
        ValidationRules.CheckRules()
    End Sub
    ''' <summary>
    ''' This overload leaves the object a root, stores the member id and then checks the rules.
    ''' </summary>
    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal crit As RootCriteria)
        _decisionTeamMemberId = crit.DecisionTeamMemberId
        ValidationRules.CheckRules()
    End Sub

    ''' <summary>
    ''' Loads one criterion by id through TDecisionCriteria.SelectOne, mapping the first row and
    ''' then checking the rules.
    ''' </summary>
    Private Overloads Sub DataPortal_Fetch(ByVal crit As Criteria)
        Using dr As New SafeExclusiveDataReader(DataLayer.TDecisionCriteria.SelectOne(crit.DecisionCriteriaId))
            dr.Read()
            FetchObject(dr)
            ValidationRules.CheckRules()
        End Using
    End Sub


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

    Private _creationDate As DateTime
    Private _lastEditDate As DateTime
    ''' <summary>
    ''' Maps a reader row onto the fields, reading Rank as a 16-bit value. MarkOld(True) flags the
    ''' object as saved and clean, so the next save goes to DataPortal_Update.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)
        _decisionCriteriaId = dr.GetGuid("DecisionCriteriaId")
        _description = dr.GetString("Description")
        _rank = dr.GetInt16("Rank")
        _uniqueAdvantage = dr.GetString("UniqueAdvantage")
        _decisionTeamMemberId = dr.GetGuid("DecisionTeamMemberId")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' Sends the fields to the table, inserts the row and takes back the id the table holds.
    ''' </summary>
    Protected Overrides Sub DataPortal_Insert()
        Dim decisiionCriteriaTable As New DataLayer.TDecisionCriteria
        FillParameters(decisiionCriteriaTable)
        decisiionCriteriaTable.Insert(Me)
        _decisionCriteriaId = decisiionCriteriaTable.DecisionCriteriaId
    End Sub

    ''' <summary>
    ''' Makes no database call when nothing has changed. The audit dates are not sent and are
    ''' refreshed only by a fetch.
    ''' </summary>
    Protected Overrides Sub DataPortal_Update()
        If Not IsDirty Then Return
        Dim decisiionCriteriaTable As New DataLayer.TDecisionCriteria
        FillParameters(decisiionCriteriaTable)
        decisiionCriteriaTable.Update(Me)
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_decisionCriteriaId))
    End Sub

    ''' <summary>
    ''' Deletes the row with delete arguments built for ObjectTypeID.Unknown.
    ''' </summary>
    Private Overloads Sub DataPortal_Delete(ByVal crit As Criteria)
        DataLayer.TDecisionCriteria.Delete(crit.DecisionCriteriaId, Settings.DelArgs(ObjectTypeID.Unknown))
    End Sub

    ''' <summary>
    ''' Deletes only a criterion that is saved and unchanged, and leaves dirty or new ones alone.
    ''' After deleting, the object is marked new, so saving it again would insert it.
    ''' </summary>
    Friend Sub DeleteSelf(ByVal opp As Opportunity)
        If Me.IsDirty Then Exit Sub
        If Me.IsNew Then Exit Sub
        DataPortal_DeleteSelf()
        MarkNew()
    End Sub

    ''' <summary>
    ''' Copies only the five data fields; creation and edit dates are not written.
    ''' </summary>
    Private Sub FillParameters(ByVal decisiionCriteriaTable As DataLayer.TDecisionCriteria)
        decisiionCriteriaTable.DecisionCriteriaId = _decisionCriteriaId
        decisiionCriteriaTable.Description = _description
        decisiionCriteriaTable.Rank = _rank
        decisiionCriteriaTable.UniqueAdvantage = _uniqueAdvantage
        decisiionCriteriaTable.DecisionTeamMemberId = _decisionTeamMemberId
    End Sub


#End Region


End Class

#If cslaMetaGenerationSupport = 1 Then
<MetaDataGenerate()> _
#End If
<Serializable()> Public Class DecisionCriteries : Inherits CslaBusinessCollectionBase(Of DecisionCriteries, DecisionCriteria)

    ''' <summary>
    ''' New items come from the parameterless factory, so they are child criteria with no team
    ''' member and with UniqueAdvantage still failing its rule.
    ''' </summary>
    Protected Overrides Function AddNewCore() As Object
        Dim newItem As DecisionCriteria = DecisionCriteria.NewDecisionCriteria()
        Add(newItem)
        Return newItem
    End Function

#Region " Factory Methods "

    ''' <summary>
    ''' Fetches every criterion of one opportunity through the data portal.
    ''' </summary>
    Public Shared Function GetDecisionCriteries(ByVal opportunityId As Guid) As DecisionCriteries
        Return DataPortal.Fetch(Of DecisionCriteries)(New OpportunityCriteria(opportunityId))
    End Function

    ''' <summary>
    ''' Creates an empty child list without touching the database.
    ''' </summary>
    Friend Shared Function NewDecisionCriteries() As DecisionCriteries
        Return New DecisionCriteries()
    End Function

    Friend Shared Function GetDecisionCriteries(ByVal dr As Csla.Data.SafeDataReader) As DecisionCriteries
        Return New DecisionCriteries(dr)
    End Function

#End Region

#Region " Constructors "

    ''' <summary>
    ''' Every instance is marked as child, including the one the data portal builds.
    ''' </summary>
    Private Sub New()
        ' require use of factory methods
        MarkAsChild()
    End Sub

    Private Sub New(ByVal dr As Csla.Data.SafeDataReader)
        MarkAsChild()
        Fetch(dr)
    End Sub

#End Region

    ''' <summary>
    ''' Adds an item made elsewhere, such as one returned by NewDecisionCriteria(teamMemberId).
    ''' </summary>
    Public Sub AddItem(ByVal item As DecisionCriteria)
        Add(item)
    End Sub

    Private Class OpportunityCriteria
        Public OpportunityId As Guid
        Public Sub New(ByVal oppId As Guid)
            Me.OpportunityId = oppId
        End Sub
    End Class

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As OpportunityCriteria)
        Using dr As New SafeExclusiveDataReader(DataLayer.TDecisionCriteria.SelectAllForOpportunity(criteria.OpportunityId))
            Fetch(dr)
        End Using
    End Sub

    ''' <summary>
    ''' Adds one child criterion per remaining row, with StartFetch and EndFetch around the loop.
    ''' </summary>
    Private Sub Fetch(ByVal dr As Csla.Data.SafeDataReader)
        StartFetch()
        Do While dr.Read
            Add(DecisionCriteria.GetDecisionCriteria(dr))
        Loop
        EndFetch()
    End Sub

End Class
