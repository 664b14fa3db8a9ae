' Editable CSLA business object for one user team: its id, a required name, and creation and
' last-edit dates. The Guid GetUserTeam runs DataPortal_Fetch, while the reader GetUserTeam builds
' a child object for UserTeams; both fill fields in FetchObject, which marks the object old.
' Saving runs DataPortal_Insert for new objects and DataPortal_Update for old ones, both copying
' id and name into a DataLayer.TUserTeams row through FillParameters.
Imports Csla
Imports Csla.Data

''' <summary>
''' Represents an UserTeam object.
''' </summary>
<Serializable()> _
Public Class UserTeam
Inherits CslaBusinessBase(Of UserTeam)
    Implements IHasName, CommonData.IHasAuditInfo

#Region "UserTeam Businessobject"

#Region "Members"

    Private _userTeamId As Guid = Guid.Empty
    Private _userTeam As String = [String].Empty
    Private _creationDate As DateTime
    Private _lastEditDate As DateTime
#End Region

#Region "Accessors"

    Public ReadOnly Property UserTeamId() As Guid
        Get
            Return Me._userTeamId
        End Get
    End Property


    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return Me._userTeamId
        End Get
    End Property

    Public Property UserTeam() As [String]
        Get
            Return Me._userTeam
        End Get
        Set(ByVal value As [String])
            BizUtils.AdjustValue(value, 50)
            ' PropertyHasChanged runs only when the name really differs, so assigning the same
            ' value leaves the object clean.
            If Me._userTeam <> value Then
                Me._userTeam = value
                PropertyHasChanged("UserTeam")
            End If
        End Set
    End Property

    Public ReadOnly Property CreationDate() As DateTime Implements CommonData.IHasAuditInfo.CreationDate
        Get
            Return Me._creationDate
        End Get
    End Property

    Public ReadOnly Property LastEditDate() As DateTime Implements CommonData.IHasAuditInfo.LastEditDate
        Get
            Return Me._lastEditDate
        End Get
    End Property

#End Region

#End Region

#Region " Valid and Dirty "


    Protected Overrides Function GetIdValue() As [Object]

        Return Me._userTeamId

    End Function

#End Region

#Region " Validation Rules "

    ''' <summary>
    ''' Add custom validation rules.
    ''' </summary>
    Private Sub AddCustomRules()
    End Sub

    ''' <summary>
    ''' Add custom validation rules.
    ''' </summary>
    Private Sub AddSharedCustomRules()
    End Sub

    ''' <summary>
    ''' Add custom validation rules.
    ''' </summary>
    Protected Overrides Sub AddInstanceBusinessRules()
        AddCustomRules()
    End Sub

    Private Sub AddSharedCommonRules()
        ' An empty UserTeam name breaks this rule and makes the object invalid, which blocks
        ' saving.
        ValidationRules.AddRule(AddressOf Validation.CommonRules.StringRequired, "UserTeam")
    End Sub

    Protected Overrides Sub AddBusinessRules()
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub

#End Region

#Region " Factory Methods "

    Private Sub New()
        ' require use of factory methods
    End Sub
    ''' <summary>
    ''' Child constructor for UserTeams.Fetch: as a child, the team is saved through its parent
    ''' list, not on its own.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader)
        ' require use of factory methods
        MarkAsChild()
        FetchObject(reader)
    End Sub
    Public Shared Function NewUserTeam() As UserTeam

        ' RunLocal on DataPortal_Create means no server trip; the new team has an empty id and
        ' name.
        Return DataPortal.Create(Of UserTeam)(Nothing)

    End Function
    Friend Shared Function GetUserTeam(ByVal reader As SafeDataReader) As UserTeam

        Return New UserTeam(reader)

    End Function
    Public Shared Function GetUserTeam(ByVal decisionroleId As Guid) As UserTeam

        ' When no row matches, the fields keep their defaults and the object is not marked old.
        Return DataPortal.Fetch(Of UserTeam)(New Criteria(decisionroleId))
    End Function

    Public Shared Sub DeleteUserTeam(ByVal decisionroleId As Guid)

        DataPortal.Delete(New Criteria(decisionroleId))

    End Sub

#End Region

#Region " Data Access "

    <Serializable()> _
    Private Class Criteria
        Public UserTeamId As Guid
        Public Sub New(ByVal decisionroleId As Guid)
            Me.UserTeamId = decisionroleId
        End Sub
    End Class

    <RunLocal()> _
    Protected Overloads Sub DataPortal_Create(ByVal criteria As [Object])
        ' Make sure all default values are set.
    End Sub

    Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)

        Using dr As New SafeExclusiveDataReader(DataLayer.TUserTeams.SelectOne(criteria.UserTeamId))
            If dr.Read() Then
                FetchObject(dr)
                ' Rules are checked right after loading, so a stored empty name shows as broken at
                ' once.
                ValidationRules.CheckRules()
            End If
        End Using
    End Sub

    Private Sub FetchObject(ByVal dr As SafeDataReader)
        _userTeamId = dr.GetGuid("UserTeamId")
        _userTeam = dr.GetString("UserTeam")
        _lastEditDate = dr.GetDateTimeUtc("LastEditDate")
        _creationDate = dr.GetDateTimeUtc("CreationDate")

        ' Marked old so a later save updates this row instead of inserting it.
        MarkOld(True)
    End Sub

    Protected Overrides Sub DataPortal_Insert()
        Dim udt As New DataLayer.TUserTeams
        FillParameters(udt)
        udt.Insert(Me)
        ' The id is read back from the data layer after the insert, because FillParameters sent
        ' the still-empty id.
        _userTeamId = udt.UserTeamId
    End Sub

    Protected Overrides Sub DataPortal_Update()
        ' Skips the database when nothing changed.
        If Not IsDirty Then Return
        Dim udt As New DataLayer.TUserTeams
        FillParameters(udt)
        udt.Update(Me)
    End Sub

    Protected Overrides Sub DataPortal_DeleteSelf()

        DataPortal_Delete(New Criteria(_userTeamId))
    End Sub

    Private Overloads Sub DataPortal_Delete(ByVal criteria As Criteria)
        DataLayer.TUserTeams.Delete(criteria.UserTeamId, Settings.DelArgs(CommonData.ObjectTypeID.UserTeamID))
    End Sub

    Friend Sub DeleteSelf(ByVal decisionroles As UserTeams)
        ' Deletes only a saved, unchanged team; MarkNew afterwards makes a later save insert it
        ' again.
        If IsDirty Then Return
        If IsNew Then Return
        DataPortal_DeleteSelf()
        MarkNew()
    End Sub

    Private Sub FillParameters(ByVal userTeamTable As DataLayer.TUserTeams)
        userTeamTable.UserTeam = _userTeam
        userTeamTable.UserTeamId = _userTeamId
    End Sub

#End Region

#Region "IFormattable Members"

    ''' <summary>
    ''' ToString and Name both give the team name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _userTeam

    End Function

#End Region

#Region "IHasName Members"

    Public ReadOnly Property Name() As System.String Implements IHasName.Name
        Get
            Return _userTeam
        End Get
    End Property

#End Region

End Class
