' Holds one change driver record for CSLA and loads and saves it through the TChangeDrivers table:
' a description, a rank, a unique advantage and a linked decision team member. Factory methods
' create items through DataPortal.Create, either as a child with Criteria or linked to a team
' member with RootCriteria, or fetch one by ID. The Friend reader constructor builds child items
' for the ChangeDrivers collection. Setters call PropertyHasChanged only when the value really
' changes, and insert and update copy the fields out through FillParameters. TeamMember and Role
' lazily load one shared DecisionTeamMember, which the DecisionTeamMemberId setter clears.
Imports System.Data.SqlClient
Imports WellaBex.DataLayer
Imports WellaBex.CommonData
Imports Csla
Imports Csla.Validation


<Serializable()> _
Public Class ChangeDriver
    Inherits CslaBusinessBase(Of ChangeDriver)
    Implements IHasAuditInfo

    ''' <summary>
    ''' The message when a saved object with unsaved changes is to be deleted; {0} is the object kind.
    ''' </summary>
    Private Const SavedObjectDeletedExceptionMessage As String = "The {0} has unsaved changes and cannot be deleted now."

#Region " Business Methods "

    ''' <summary>
    ''' A new object gets its ID here; FetchObject and DataPortal_Insert replace it.
    ''' </summary>
    Private _changeDriverId As Guid = Guid.NewGuid

    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _changeDriverId
        End Get
    End Property

    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property ChangeDriverId() As Guid

        Get
            Return _changeDriverId
        End Get

    End Property

    Private _description As String = String.Empty

    Public Property Description() As String

        Get
            Return _description
        End Get

        Set(ByVal Value As String)
            ' Nothing is stored as an empty string, so the field is never null; assigning the
            ' current value does not mark the object dirty.
            If Value Is Nothing Then
                Value = String.Empty
            End If

            If Not _description = Value Then
                _description = Value
                PropertyHasChanged("Description")
            End If
        End Set

    End Property

    Private _rank As Integer = 0

    Public Property Rank() As Integer

        Get
            Return _rank
        End Get

        Set(ByVal Value As Integer)

            If Not _rank = Value Then

                _rank = Value

                PropertyHasChanged("Rank")

            End If

        End Set

    End Property

    Private _uniqueAdvantage As String = String.Empty

    Public Property UniqueAdvantage() As String

        Get
            Return _uniqueAdvantage
        End Get

        Set(ByVal Value As String)
            If Value Is Nothing Then
                Value = String.Empty
            End If

            If Not _uniqueAdvantage = Value Then

                _uniqueAdvantage = Value
                PropertyHasChanged("UniqueAdvantage")
            End If
        End Set

    End Property

    Private _decisionTeamMemberId As Guid = Guid.Empty

    Public Property DecisionTeamMemberId() As Guid

        Get
            Return _decisionTeamMemberId
        End Get

        Set(ByVal Value As Guid)

            If Not _decisionTeamMemberId = Value Then
                _decisionTeamMemberId = Value

                ' The cached member is dropped so that TeamMember and Role look up the member for
                ' the new ID.
                _decisionTeamMember = Nothing

                PropertyHasChanged("DecisionTeamMemberId")

            End If

        End Set

    End Property


    ''' <summary>
    ''' This cache is shared by TeamMember and Role, so whichever is read first does the lookup.
    ''' </summary>
    Private _decisionTeamMember As DecisionTeamMember = Nothing

    Public ReadOnly Property TeamMember() As String
        Get
            ' If the lookup returns Nothing, the cache stays empty, so each later read looks the
            ' member up again and returns "".
            If _decisionTeamMember Is Nothing Then
                _decisionTeamMember = DecisionTeamMember.GetDecisionTeamMember(_decisionTeamMemberId)
            End If

            If _decisionTeamMember Is Nothing Then
                Return ""
            End If

            Return _decisionTeamMember.ToString()
        End Get
    End Property

    Public ReadOnly Property Role() As String
        Get
            If _decisionTeamMember Is Nothing Then
                _decisionTeamMember = DecisionTeamMember.GetDecisionTeamMember(_decisionTeamMemberId)
            End If

            If _decisionTeamMember Is Nothing Then
                Return ""
            End If

            Return _decisionTeamMember.Role
        End Get
    End Property

    Protected Overrides Function GetIdValue() As Object

        Return _changeDriverId

    End Function

#End Region

#Region " Business and Validation Rules "

    Private Sub AddCustomRules()

    End Sub

    Private Sub AddSharedCustomRules()
    End Sub


    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()

        ' Description may be at most 1024 characters. UniqueAdvantage is required, and the empty
        ' string the setter stores in place of Nothing fails that rule.
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Description", 1024))

        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "UniqueAdvantage")

    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()

        AddSharedCustomRules()

    End Sub

#End Region

#Region " Factory Methods "


    Private Sub New()

        ' Prevents direct creation of new ChangeDriver objects.
    End Sub


    ''' <summary>
    ''' Marks the object as a child and loads the reader's current row; the caller must already have
    ''' advanced the reader.
    ''' </summary>
    Private Sub New(ByVal reader As Csla.Data.SafeDataReader)

        MarkAsChild()
        FetchObject(reader)
    End Sub

    Public Shared Function NewChangeDriver() As ChangeDriver

        ' DataPortal_Create(Criteria) does not read this Guid; the object's ID comes from the
        ' _changeDriverId initializer.
        Return DataPortal.Create(Of ChangeDriver)(New Criteria(Guid.NewGuid))

    End Function

    Public Shared Function NewChangeDriver(ByVal decisionTeamMemberId As Guid) As ChangeDriver

        ' A team member link is required here, so an empty ID is rejected before the data portal
        ' is called.
        If decisionTeamMemberId.Equals(Guid.Empty) Then
            Throw New ArgumentException("decisionTeamMemberId")
        End If

        Return DataPortal.Create(Of ChangeDriver)(New RootCriteria(decisionTeamMemberId))

    End Function

    Friend Shared Function GetChangeDriver(ByVal reader As Csla.Data.SafeDataReader) As ChangeDriver

        Return New ChangeDriver(reader)

    End Function

    Public Shared Function GetChangeDriver(ByVal changeDriverId As Guid) As ChangeDriver

        Return DataPortal.Fetch(Of ChangeDriver)(New Criteria(changeDriverId))

    End Function

    Public Shared Sub DeleteChangeDriver(ByVal changeDriverId As Guid)

        DataPortal.Delete(New Criteria(changeDriverId))

    End Sub

    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As Criteria)

        MarkAsChild()
    End Sub

    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As RootCriteria)

        ' Only the team member ID is set; unlike the Criteria overload, this overload does not
        ' mark the object as a child.
        _decisionTeamMemberId = criteria.DecisionTeamMemberId

    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)

        ' After the single row is loaded, the validation rules are checked so that broken rules
        ' reflect the stored values.
        Using dr = New SafeExclusiveDataReader(DataLayer.TChangeDrivers.SelectOne(criteria.ChangeDriverId))

            dr.Read()
            FetchObject(dr)
            ValidationRules.CheckRules()
        End Using


    End Sub

    Private _creationDate As DateTime
    Private _lastEditDate As DateTime

    Public ReadOnly Property CreationDate() As DateTime Implements IHasAuditInfo.CreationDate
        Get
            Return _creationDate
        End Get
    End Property

    Public ReadOnly Property LastEditDate() As DateTime Implements IHasAuditInfo.LastEditDate
        Get
            Return _lastEditDate
        End Get
    End Property

    ''' <summary>
    ''' Rank is read as a 16-bit value, and the two audit dates are read as UTC. MarkOld(True) flags
    ''' the object as existing and clean, so a later save updates instead of inserting.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As Csla.Data.SafeDataReader)

        _changeDriverId = dr.GetGuid("ChangeDriverId")
        _description = dr.GetString("Description")
        _rank = dr.GetInt16("Rank")
        _uniqueAdvantage = dr.GetString("UniqueAdvantage")
        _decisionTeamMemberId = dr.GetGuid("DecisionTeamMemberId")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")

        MarkOld(True)
    End Sub

    Protected Overrides Sub DataPortal_Insert()
        Dim changeDriverTable As New TChangeDrivers

        FillParameters(changeDriverTable)

        changeDriverTable.Insert(Me)

        ' The ID is read back from the table object after the insert, so the object holds the key
        ' that Insert used.
        _changeDriverId = changeDriverTable.ChangeDriverId
    End Sub

    Protected Overrides Sub DataPortal_Update()

        ' A clean object makes no database call.
        If Not IsDirty Then
            Return
        End If

        Dim changeDriverTable As New TChangeDrivers

        FillParameters(changeDriverTable)

        changeDriverTable.Update(Me)
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()
        DataPortal_Delete(New Criteria(_changeDriverId))
    End Sub

    Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)
        TChangeDrivers.Delete(criteria.ChangeDriverId, Settings.DelArgs(ObjectTypeID.ChangeDriverId))
    End Sub

    ''' <summary>
    ''' An unsaved object has nothing to delete. A saved object with pending edits is refused, with
    ''' a message naming its friendly type. After the delete, MarkNew flags the object as new again,
    ''' so a later save would insert it.
    ''' </summary>
    Friend Sub DeleteSelf(ByVal opp As Opportunity)
        If Me.IsNew Then Return
        If Me.IsDirty Then Throw New DeleteNotAllowedException(ObjectTypeID.ChangeDriverId, String.Format(SavedObjectDeletedExceptionMessage, ObjectTypeID.GetFriendlyName(Me.GetType())))

        DataPortal_DeleteSelf()

        MarkNew()
    End Sub

    ''' <summary>
    ''' The audit dates are not copied; they are only read back in FetchObject.
    ''' </summary>
    Private Sub FillParameters(ByVal changeDriverTable As TChangeDrivers)

        changeDriverTable.ChangeDriverId = _changeDriverId
        changeDriverTable.Description = _description
        changeDriverTable.Rank = _rank
        changeDriverTable.UniqueAdvantage = _uniqueAdvantage
        changeDriverTable.DecisionTeamMemberId = _decisionTeamMemberId

    End Sub

#End Region

#Region " Nested Classes "

    <Serializable()> Protected Class Criteria

        Public ChangeDriverId As Guid
        Public Sub New(ByVal changedriverId As Guid)

            Me.ChangeDriverId = changedriverId

        End Sub

    End Class

    Protected Class RootCriteria

        Public DecisionTeamMemberId As Guid
        Public Sub New(ByVal decisionteammemberId As Guid)

            Me.DecisionTeamMemberId = decisionteammemberId
        End Sub

    End Class

#End Region

End Class
