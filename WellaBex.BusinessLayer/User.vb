Option Explicit On
Option Strict On
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports Csla.Validation

<Serializable()> _
Partial Public Class User
    Inherits ClarityObjectCsla(Of User)

#Region " Business Methods "

    ''' <summary>
    ''' No conversion is needed; the same instance is returned.
    ''' </summary>
    Protected Overrides Function CoreConvert() As User
        Return Me
    End Function

    ' Add class specific reference properties.
#Region " Properties "
    ''' <summary>
    ''' A new user gets its own Guid at construction. After an insert the value is read back from
    ''' TUsers.
    ''' </summary>
    Private _userId As Guid = Guid.NewGuid()
    Private _userName As String = String.Empty
    ''' <summary>
    ''' Holds the user name as it was when last loaded or saved. Fetch, Insert and Update all reset
    ''' it.
    ''' </summary>
    Private _oldUserName As String = String.Empty
    ''' <summary>
    ''' Has no initializer. It is assigned only by Fetch with PasswordAndActivity, by CopyFieldsFrom
    ''' and by the Password setter.
    ''' </summary>
    Private _password As UserPassword
    Private _truePassword As String = String.Empty
    Private _firstName As String = String.Empty
    Private _lastName As String = String.Empty
    Private _title As String = String.Empty
    Private _profile As String = String.Empty
    Private _phone As String = String.Empty
    Private _mobile As String = String.Empty
    Private _email As String = String.Empty
    Private _userTeamId As Guid = Guid.Empty
    Private _reportsTo As Guid = Guid.Empty
    Private _reportsToName As String
    Private _isAdmin As Boolean
    Private _isAutoSubscribe As Boolean
    ''' <summary>
    ''' New users start as sales users.
    ''' </summary>
    Private _isSales As Boolean = True
    ''' <summary>
    ''' Caches the UserTeam object for UserTeamId. It is cleared whenever that id changes.
    ''' </summary>
    Private _userTeam As UserTeam = Nothing
    Private _isExecutive As Boolean
    Private _salesRegionID As Guid
    Private _isInactive As Boolean
    Private _timeZoneID As Guid
    ' Sales Pad section
    Private _allowOpportunities As Boolean = True
    ''' <summary>
    ''' All module Allow flags default to True. On save, any that are False become Disallowed
    ''' permission rows through UpdatePermissions.
    ''' </summary>
    Private _allowAccounts As Boolean = True
    Private _allowContacts As Boolean = True
    Private _allowActivities As Boolean = True
    Private _allowCalendar As Boolean = True
    Private _allowQuotations As Boolean = True
    Private _allowSales As Boolean = True
    Private _allowLeads As Boolean = True
    Private _allowDashboards As Boolean = True
    Private _allowCases As Boolean = True
    Private _allowCampaigns As Boolean = True
    ''' <summary>
    ''' Set during Fetch when the stored password could not be decoded.
    ''' </summary>
    Private _isBadPassword As Boolean
    ''' <summary>
    ''' Each setter here writes and calls PropertyHasChanged only when the value really differs.
    ''' Dirty tracking and rule checks therefore happen only on a real change.
    ''' </summary>
    Public Property AllowAccounts() As Boolean
        Get
            Return Me._allowAccounts
        End Get
        Set(ByVal Value As Boolean)
            If _allowAccounts <> Value Then
                _allowAccounts = Value
                PropertyHasChanged("AllowAccounts")
            End If
        End Set
    End Property

    Public Property AllowContacts() As Boolean
        Get
            Return Me._allowContacts
        End Get
        Set(ByVal Value As Boolean)
            If _allowContacts <> Value Then
                _allowContacts = Value
                PropertyHasChanged("AllowContacts")
            End If
        End Set
    End Property

    Public Property AllowActivities() As Boolean
        Get
            Return Me._allowActivities
        End Get
        Set(ByVal Value As Boolean)
            If _allowActivities <> Value Then
                _allowActivities = Value
                PropertyHasChanged("AllowActivities")
            End If
        End Set
    End Property

    Public Property AllowCalendar() As Boolean
        Get
            Return Me._allowCalendar
        End Get
        Set(ByVal Value As Boolean)
            If _allowCalendar <> Value Then
                _allowCalendar = Value
                PropertyHasChanged("AllowCalendar")
            End If
        End Set
    End Property

    Public Property AllowOpportunities() As Boolean
        Get
            Return Me._allowOpportunities
        End Get
        Set(ByVal Value As Boolean)
            If _allowOpportunities <> Value Then
                _allowOpportunities = Value
                PropertyHasChanged("AllowOpportunities")
            End If
        End Set
    End Property

    Public Property AllowQuotations() As Boolean
        Get
            Return Me._allowQuotations
        End Get
        Set(ByVal Value As Boolean)
            If _allowQuotations <> Value Then
                _allowQuotations = Value
                PropertyHasChanged("AllowQuotations")
            End If
        End Set
    End Property

    Public Property AllowLeads() As Boolean
        Get
            Return Me._allowLeads
        End Get
        Set(ByVal Value As Boolean)
            If _allowLeads <> Value Then
                _allowLeads = Value
                PropertyHasChanged("AllowLeads")
            End If
        End Set
    End Property

    Public Property AllowCases() As Boolean
        Get
            Return Me._allowCases
        End Get
        Set(ByVal Value As Boolean)
            If _allowCases <> Value Then
                _allowCases = Value
                PropertyHasChanged("AllowCases")
            End If
        End Set
    End Property

    Public Property AllowCampaigns() As Boolean
        Get
            Return Me._allowCampaigns
        End Get
        Set(ByVal Value As Boolean)
            If _allowCampaigns <> Value Then
                _allowCampaigns = Value
                PropertyHasChanged("AllowCampaigns")
            End If
        End Set
    End Property

    Public Property AllowDashboards() As Boolean
        Get
            Return Me._allowDashboards
        End Get
        Set(ByVal Value As Boolean)
            If _allowDashboards <> Value Then
                _allowDashboards = Value
                PropertyHasChanged("AllowDashboards")
            End If
        End Set
    End Property

    Public Property AllowSales() As Boolean
        Get
            Return Me._allowSales
        End Get
        Set(ByVal Value As Boolean)
            If _allowSales <> Value Then
                _allowSales = Value
                PropertyHasChanged("AllowSales")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read from the database only when TOrders reports support, but always written by
    ''' FillParameters.
    ''' </summary>
    Public Property IsExecutive() As Boolean
        Get
            Return Me._isExecutive
        End Get
        Set(ByVal Value As Boolean)
            If _isExecutive <> Value Then
                _isExecutive = Value
                PropertyHasChanged("IsExecutive")
            End If
        End Set
    End Property

    Public Property SalesRegionID() As Guid
        Get
            Return _salesRegionID
        End Get
        Set(ByVal Value As Guid)
            If _salesRegionID <> Value Then
                _salesRegionID = Value
                PropertyHasChanged("SalesRegionID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Feeds IsActive. It is read from the database only when time-zone support is reported.
    ''' </summary>
    Public Property IsInactive() As Boolean
        Get
            Return _isInactive
        End Get
        Set(ByVal Value As Boolean)
            If _isInactive <> Value Then
                _isInactive = Value
                PropertyHasChanged("IsInactive")
            End If
        End Set
    End Property

    Public Property TimeZoneID() As Guid
        Get
            Return _timeZoneID
        End Get
        Set(ByVal Value As Guid)
            If _timeZoneID <> Value Then
                _timeZoneID = Value
                PropertyHasChanged("TimeZoneID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The DataObjectField attribute marks this as the primary key and as an identity column for
    ''' data-bound controls.
    ''' </summary>
    <System.ComponentModel.DataObjectField(True, True)> _
    Public ReadOnly Property UserId() As Guid    ' Primary key
        Get
            Return _userId
        End Get
    End Property

    ''' <summary>
    ''' The name is stored trimmed and lower-cased, but the comparison uses the raw value. With
    ''' "bob" already stored, assigning " Bob " still counts as a change, even though the same "bob"
    ''' is stored again.
    ''' </summary>
    Public Property UserName() As String    ' Part of alternate key
        Get
            Return _userName
        End Get
        Set(ByVal value As String)
            ' Nothing is treated as an empty string, which then fails the StringRequired rule.
            If value Is Nothing Then value = String.Empty
            If _userName <> value Then
                _userName = value.Trim.ToLower
                PropertyHasChanged("UserName")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Lets callers compare against UserName to tell whether the user was renamed since it was last
    ''' loaded or saved.
    ''' </summary>
    Public ReadOnly Property OldUserName() As String
        Get
            Return _oldUserName
        End Get
    End Property

    ''' <summary>
    ''' The getter returns plain text. The setter replaces the whole UserPassword object, and
    ''' FillParameters saves it in encoded form.
    ''' </summary>
    Public Property Password() As String
        Get
            Return _password.Plain
        End Get
        Set(ByVal value As String)
            If _password.Plain <> value Then
                _password = New UserPassword(value)
                PropertyHasChanged("Password")
            End If
        End Set
    End Property

    ''' <summary>
    ''' True when the stored password text could not be decoded at load time.
    ''' </summary>
    Public ReadOnly Property IsBadPassword() As Boolean
        Get
            Return _isBadPassword
        End Get
    End Property

    ''' <summary>
    ''' First and last names are trimmed. Title, Phone, Mobile and Email are stored as given.
    ''' </summary>
    Public Property FirstName() As String
        Get
            Return _firstName
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _firstName <> value Then
                _firstName = value.Trim
                PropertyHasChanged("FirstName")
            End If
        End Set
    End Property

    Public Property LastName() As String
        Get
            Return _lastName
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _lastName <> value Then
                _lastName = value.Trim
                PropertyHasChanged("LastName")
            End If
        End Set
    End Property

    Public Property Title() As String
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _title <> value Then
                _title = value
                PropertyHasChanged("Title")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The profile is resolved through the session security manager obtained from GCF.GetService.
    ''' If no profile is found, or its name is empty, the raw Profile string is returned.
    ''' </summary>
    Public ReadOnly Property ProfileName() As String   ' Used in all-profiles screen
        Get
            Dim securityManager As ISessionSecurityManager = Nothing
            GCF.GetService(securityManager)
            Dim namedProfile As CNamedObject = securityManager.FindProfile(Me.Profile)
            If namedProfile IsNot Nothing AndAlso Not String.IsNullOrEmpty(namedProfile.Name) Then
                Return namedProfile.Name
            End If
            Return Me.Profile
        End Get
    End Property

    Public Property Profile() As String
        Get
            Return _profile
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _profile <> value Then
                ' ProfileName is derived from Profile, so both changes are raised.
                _profile = value
                PropertyHasChanged("Profile")
                PropertyHasChanged("ProfileName")
            End If
        End Set
    End Property

    Public Property Phone() As String
        Get
            Return _phone
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _phone <> value Then
                _phone = value
                PropertyHasChanged("Phone")
            End If
        End Set
    End Property

    Public Property Mobile() As String
        Get
            Return _mobile
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _mobile <> value Then
                _mobile = value
                PropertyHasChanged("Mobile")
            End If
        End Set
    End Property

    Public Property Email() As String
        Get
            Return _email
        End Get
        Set(ByVal value As String)
            If value Is Nothing Then value = String.Empty
            If _email <> value Then
                _email = value
                PropertyHasChanged("Email")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Clearing _userTeam makes UserTeam reload for the new id on its next access.
    ''' </summary>
    Public Property UserTeamId() As Guid
        Get
            Return _userTeamId
        End Get
        Set(ByVal Value As Guid)
            If _userTeamId <> Value Then
                _userTeamId = Value
                _userTeam = Nothing
                PropertyHasChanged("UserTeamId")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Created on the first TeamIDs read and saved by UpdateChildren only after that.
    ''' </summary>
    Private _userTeamIds As RelationshipLoader
    ''' <summary>
    ''' Without relationship support, the result is a one-element array holding UserTeamId, which
    ''' may be Guid.Empty. In that case the setter does nothing.
    ''' </summary>
    Public Property TeamIDs() As Guid()
        Get
            If Not Relationships.Supported Then
                Return New Guid() {UserTeamId}
            End If
            If _userTeamIds Is Nothing Then
                _userTeamIds = New RelationshipLoader(UserId, ObjectTypeID.UserID, TRelationshipTypes.RelType_UserID, TRelationshipTypes.RelType_UserTeamID)
            End If
            Return _userTeamIds.Value
        End Get
        Set(ByVal Value As Guid())
            ' Reading TeamIDs first makes the getter create _userTeamIds before it is assigned
            ' below.
            If Relationships.Supported AndAlso Not BizUtils.IsSameAs(Me.TeamIDs, Value) Then
                _userTeamIds.Value = Value
                PropertyHasChanged("TeamIDs")
            End If
        End Set
    End Property

    Private _userGroupIds As RelationshipLoader
    Public Property GroupIds() As Guid()
        Get
            If Not Relationships.Supported Then
                ' Without relationship support, a user belongs to no groups.
                Return New Guid() {}
            End If
            If _userGroupIds Is Nothing Then
                _userGroupIds = RelationshipLoader.CreateForUserMemberOfGroups(UserId)
            End If
            Return _userGroupIds.Value
        End Get
        Set(ByVal Value As Guid())
            ' Reading GroupIds first makes the getter create _userGroupIds before it is assigned
            ' below.
            If Relationships.Supported AndAlso Not BizUtils.IsSameAs(Me.GroupIds, Value) Then
                _userGroupIds.Value = Value
                PropertyHasChanged("GroupIds")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Filters source down to the ids this user may supervise. A Nothing result from CheckAccess
    ''' counts as no access, and the HashSet removes duplicate ids.
    ''' </summary>
    Private Function GetAccessObjectIds(ByVal source As IEnumerable(Of IHasID)) As Guid()
        Dim ops As ObjectPermissions = EnsureUserGroupPermissions()
        Dim ids As New HashSet(Of Guid)()
        For Each item As IHasID In source
            Dim itemId As Guid = item.Id
            If ops.CheckAccess(itemId, SupervisePermissionID, Guid.Empty) Then
                ids.Add(itemId)
            End If
        Next
        Return ids.ToArray()
    End Function

    ''' <summary>
    ''' Changes are written at once, not on save. For example: source A, B, C; current access A, B;
    ''' value B, C. The result is A revoked, B untouched and C granted. Ids in value that are not in
    ''' source are ignored.
    ''' </summary>
    Private Sub SetAccessObjectIds(ByVal source As IEnumerable(Of IHasID), ByVal value As IEnumerable(Of Guid))
        Dim ids As New HashSet(Of Guid)(value)
        Dim ops As ObjectPermissions = EnsureUserGroupPermissions()
        For Each item As IHasID In source
            Dim itemId As Guid = item.Id
            Dim newAccess As Boolean? = ops.CheckAccess(itemId, SupervisePermissionID, Guid.Empty)
            If ids.Contains(itemId) Then
                If Not newAccess.GetValueOrDefault(False) Then
                    ops.UpdateAccess(itemId, SupervisePermissionID, Guid.Empty, Me.UserId, True)
                End If
            ElseIf newAccess Then
                ops.UpdateAccess(itemId, SupervisePermissionID, Guid.Empty, Me.UserId, False)
            End If
            ids.Remove(itemId)
        Next
        ' The cached permissions no longer match the database, so the next read reloads them.
        _userGroupPermissions = Nothing    ' Reload next time from database
    End Sub

    ' This is a pseudo-property. It changes the list of supervised users whenever you set it, even if all retrieved IDs are the same.
    Public Property SupervisesUserIds() As Guid()
        Get
            ' Candidates are all users in the full cached user list.
            Return GetAccessObjectIds(GlobalCache.Instance.GetUserListFull())
        End Get
        Set(ByVal value As Guid())
            SetAccessObjectIds(GlobalCache.Instance.GetUserListFull(), value)
        End Set
    End Property

    Public Property SupervisesGroupIDs() As Guid()
        Get
            ' Candidates are the cached named objects of the user-group type.
            Return GetAccessObjectIds(GlobalCache.Instance.GetNamedObjects(ObjectTypeID.UserGroupID))
        End Get
        Set(ByVal value As Guid())
            SetAccessObjectIds(GlobalCache.Instance.GetNamedObjects(ObjectTypeID.UserGroupID), value)
        End Set
    End Property

    ''' <summary>
    ''' Loaded on demand. Any error from GetUserTeam is swallowed, so the result is Nothing and the
    ''' load is tried again on the next access.
    ''' </summary>
    Public ReadOnly Property UserTeam() As UserTeam
        Get
            If _userTeam Is Nothing And _userTeamId <> Guid.Empty Then
                Try
                    _userTeam = UserTeam.GetUserTeam(_userTeamId)
                Catch
                End Try
            End If
            Return _userTeam
        End Get
    End Property

    ''' <summary>
    ''' Returns an empty string both when there is no team id and when the team could not be loaded.
    ''' </summary>
    Public ReadOnly Property UserTeamName() As String
        Get
            If _userTeamId = Guid.Empty Then
                Return ""
            ElseIf Me.UserTeam Is Nothing Then
                Return ""
            Else
                Return Me.UserTeam.Name
            End If
        End Get
    End Property

    Public Property ReportsTo() As Guid
        Get
            Return _reportsTo
        End Get
        Set(ByVal value As Guid)
            If _reportsTo <> value Then
                _reportsTo = value
                PropertyHasChanged("ReportsTo")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Display-only. It raises no change, and FillParameters does not save it.
    ''' </summary>
    Public Property ReportsToName() As String
        Get
            Return _reportsToName
        End Get
        Set(ByVal value As String)
            _reportsToName = value
        End Set
    End Property

    ''' <summary>
    ''' Inactive when the profile text is exactly "Terminated" (case-sensitive comparison) or when
    ''' IsInactive is set.
    ''' </summary>
    Public ReadOnly Property IsActive() As Boolean
        Get
            If Profile = "Terminated" OrElse IsInactive = True Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property

    Public Property IsAdmin() As Boolean
        Get
            Return _isAdmin
        End Get
        Set(ByVal value As Boolean)
            If _isAdmin <> value Then
                _isAdmin = value
                PropertyHasChanged("IsAdmin")
            End If
        End Set
    End Property

    Public Property IsAutoSubscribe() As Boolean
        Get
            Return _isAutoSubscribe
        End Get
        Set(ByVal value As Boolean)
            If _isAutoSubscribe <> value Then
                _isAutoSubscribe = value
                PropertyHasChanged("IsAutoSubscribe")
            End If
        End Set
    End Property

    Public Property IsSales() As Boolean
        Get
            Return _isSales
        End Get
        Set(ByVal value As Boolean)
            If _isSales <> value Then
                _isSales = value
                PropertyHasChanged("IsSales")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Lazily read access settings for this user. Used only for the lead-manager flag.
    ''' </summary>
    Private _objectPermissions As ObjectPermissions

    ''' <summary>
    ''' Loads the settings at most once. It seeds _isLeadManager only if no value is held yet, so a
    ''' value that was already set is not overwritten.
    ''' </summary>
    Private Sub EnsureObjectPermissions()
        If _objectPermissions Is Nothing Then
            _objectPermissions = ObjectPermissions.ReadAccessSettings(Me.UserId, False)
            If _isLeadManager Is Nothing Then
                Me._isLeadManager = _objectPermissions.CheckAccess(CType(PermittedAction.PERMISSION_MODULE_ACTION_ARG_LEADMANAGER, Guid)).GetValueOrDefault(False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The permission id that grants supervision over users and groups. It is read by
    ''' GetAccessObjectIds and written by SetAccessObjectIds.
    ''' </summary>
    Friend Shared ReadOnly SupervisePermissionID As Guid = PermittedAction.PERMISSION_MODULE_ACTION_ARG_SUPER_USER

    ''' <summary>
    ''' Cache of this user's supervise permissions. SetAccessObjectIds clears it.
    ''' </summary>
    Private _userGroupPermissions As ObjectPermissions

    ''' <summary>
    ''' Reads the supervise permissions held by this user once, then returns the cached set until it
    ''' is cleared.
    ''' </summary>
    Private Function EnsureUserGroupPermissions() As ObjectPermissions
        If _userGroupPermissions Is Nothing Then
            ' Retrieve SupervisePermissionID permissions to users and groups
            _userGroupPermissions = ObjectPermissions.ReadForUsers(SupervisePermissionID, New Guid() {Me.UserId})
        End If
        Return _userGroupPermissions
    End Function

    ''' <summary>
    ''' Stays Nothing until it is loaded or assigned. UpdateChildren treats Nothing as nothing to
    ''' save.
    ''' </summary>
    Private _isLeadManager As Boolean?
    ''' <summary>
    ''' The getter loads the permissions on demand. The setter compares through the getter, so the
    ''' stored value is loaded first. A change is persisted in UpdateChildren.
    ''' </summary>
    Public Property IsLeadManager() As Boolean
        Get
            EnsureObjectPermissions()
            Return Me._isLeadManager.GetValueOrDefault()
        End Get
        Set(ByVal value As Boolean)
            If IsLeadManager <> value Then
                _isLeadManager = value
                PropertyHasChanged("IsLeadManager")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read-only, so it is derived from the name fields on every read.
    ''' </summary>
    Public ReadOnly Property FullName() As String   ' Read-only so we don't use a Property Set that would Fetch the object.
        Get
            Return FormatFullName(FirstName, LastName, UserName)
        End Get
    End Property

    ''' <summary>
    ''' The user name is used only when firstName is empty. Examples: ("A", "B", "ab") gives "A B";
    ''' ("", "B", "ab") gives "ab"; ("A", "", "ab") gives "A".
    ''' </summary>
    Public Shared Function FormatFullName(ByVal firstName As String, ByVal lastName As String, ByVal userName As String) As String
        ' Use userName only if firstName is empty
        ' Concatenates firstname with last name
        Dim result As String = firstName
        If String.IsNullOrEmpty(result) Then
            result = userName
        ElseIf Not String.IsNullOrEmpty(lastName) Then
            result &= " " & lastName
        End If
        Return result
    End Function

#End Region

    ' Common to QuickUser and User
#Region " QuickUser and User "
    ''' <summary>
    ''' Passes straight through to the CSLA base implementation.
    ''' </summary>
    Public Overrides ReadOnly Property IsValid() As Boolean
        Get
            Return MyBase.IsValid
        End Get
    End Property

    Public Overrides ReadOnly Property IsDirty() As Boolean
        Get
            Return MyBase.IsDirty
        End Get
    End Property

    ''' <summary>
    ''' CSLA uses this value for object identity and equality.
    ''' </summary>
    Protected Overrides Function GetIdValue() As Object
        Return _userId
    End Function

#Region " Total Business Rules "
    ''' <summary>
    ''' Hook for per-instance rules. Currently none are added.
    ''' </summary>
    Private Sub AddCustomRules()
        ' Add any custom business rules here
    End Sub

#End Region

#Region " Total Shared Business Rules "

    ''' <summary>
    ''' Hook for extra shared rules. Currently none are added.
    ''' </summary>
    Private Sub AddSharedCustomRules()
        ' Add any custom shared business rules here   ' Shared across instances of this class
    End Sub

#End Region

    ' Business Rules
    Protected Overrides Sub AddInstanceBusinessRules()
        ' Add class specific instance business rules.
        AddCustomRules() ' Add any custom business rules here
    End Sub

    ''' <summary>
    ''' UserName is required, and each text field has a maximum length. For example, a 33-character
    ''' FirstName or a 65-character UserName breaks its rule.
    ''' </summary>
    Private Sub AddSharedCommonRules()
        ' Add class specific shared business rules.  ' Shared across instances of this class
        ValidationRules.AddRule(AddressOf CommonRules.StringRequired, "UserName")
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("UserName", 64))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Password", 64))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("FirstName", 32))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("LastName", 64))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Title", 64))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Profile", 64))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Phone", 32))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Mobile", 32))
        ValidationRules.AddRule(AddressOf CommonRules.StringMaxLength, New CommonRules.MaxLengthRuleArgs("Email", 128))
    End Sub

    ''' <summary>
    ''' CSLA calls this to register rules shared by all instances. Both the common rules and the
    ''' custom hook are added here.
    ''' </summary>
    Protected Overrides Sub AddBusinessRules()
        ' Add class specific business rules.    ' Apply to all instances of this class
        AddSharedCommonRules()
        AddSharedCustomRules()
    End Sub
#End Region

#End Region

End Class
