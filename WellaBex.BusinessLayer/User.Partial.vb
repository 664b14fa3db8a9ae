Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports Csla
Imports Csla.Data
Imports Csla.Validation
Imports System.ComponentModel
Imports WellaBex.BusinessLayer.Services

Partial Class User
    Inherits ClarityObjectCsla(Of User)

    ''' <summary>
    ''' Private so that instances come only from the factories, the DataPortal and the Friend
    ''' helpers. FromDataRecord uses it to build an empty object that it fills itself.
    ''' </summary>
    Private Sub New()
        ' prevent direct creation
    End Sub

    ''' <summary>
    ''' Matching checks the first name, the last name and the user name. The work is done by the
    ''' base-class overload that takes the fields to search.
    ''' </summary>
    Public Overrides Function ContainsText(ByVal [text] As String) As Boolean
        Return Me.ContainsText([text], FirstName, LastName, UserName)
    End Function

    ''' <summary>
    ''' Users do not track a creation time. Creation and LastEdit always return the same fixed date,
    ''' and any value assigned to LastEdit is discarded.
    ''' </summary>
    Public Overrides ReadOnly Property Creation() As Date
        Get
            Return New Date(1900, 1, 1)
        End Get
    End Property

    Public Overrides Property LastEdit() As Date
        Get
            Return New Date(1900, 1, 1)
        End Get
        Set(ByVal Value As Date)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' There are two refresh paths. When a User is passed in, its fields are copied without any
    ''' database access. Otherwise the user is reloaded from the database by _userId, and the result
    ''' is False only when that row no longer exists.
    ''' </summary>
    Public Overrides Function Refresh(ByVal obj As Object, ByVal options As RefreshObjectOptions) As Boolean
        If obj IsNot Nothing AndAlso TypeOf obj Is User Then
            FetchObject(Nothing, DirectCast(obj, User), Nothing)
        Else
            Dim permissions As List(Of TObjectPermissions) = GetUserPermissions(_userId)
            ' ResetDetails drops the lazily built team and group loaders. TeamIDs and GroupIds
            ' then create them again and re-read them on their next access.
            If options IsNot Nothing AndAlso options.ResetDetails Then
                _userTeamIds = Nothing
                _userGroupIds = Nothing
            End If
            Using reader As New SafeExclusiveDataReader(TUsers.SelectOne(_userId))
                If reader.Read() Then
                    FetchObject(reader, Nothing, permissions.ToArray())
                Else
                    Return False
                End If
            End Using
        End If
        Return True
    End Function

    ''' <summary>
    ''' The caller owns the reader and has already positioned it on a user row. MarkAsChild makes
    ''' this a CSLA child object, so it is saved through its parent and cannot be saved on its own.
    ''' </summary>
    Private Sub New(ByVal reader As SafeDataReader, ByVal permissions() As TObjectPermissions)
        MarkAsChild()
        FetchObject(reader, Nothing, permissions)
    End Sub

#Region " Criteria "

    <Serializable()> _
        Private Class Criteria

        ''' <summary>
        ''' Serializable because it travels through the CSLA data portal to
        ''' DataPortal_Fetch(Criteria).
        ''' </summary>
        Public UserId As Guid

        Public Sub New(ByVal id As Guid)
            Me.UserId = id
        End Sub

    End Class

#End Region

#Region " Create "

    ''' <summary>
    ''' DataPortal_Create does nothing, so a new user keeps only its field initializers: a fresh
    ''' Guid id, IsSales True, every module Allow flag True, and no password object yet.
    ''' </summary>
    Public Shared Function NewUser() As User
        Return DataPortal.Create(Of User)(Nothing)
    End Function

#End Region

#Region " Retrieve "

    ''' <summary>
    ''' The data portal routes this call to DataPortal_Fetch(Criteria). Guid.Empty returns an object
    ''' that has not been filled.
    ''' </summary>
    Public Shared Function GetUser(ByVal userId As Guid) As User
        Return DataPortal.Fetch(Of User)(New Criteria(userId))
    End Function

    ''' <summary>
    ''' Used when loading lists. A null reader is rejected here, before any object is constructed.
    ''' </summary>
    Friend Shared Function GetUser(ByVal reader As SafeDataReader, ByVal permissions() As TObjectPermissions) As User
        If reader Is Nothing Then Throw New ArgumentNullException("reader")
        Return New User(reader, permissions)
    End Function

#End Region

#Region " Delete "

    ''' <summary>
    ''' This is a separate type from Criteria so that DataPortal.Delete is routed to
    ''' DataPortal_Delete(DeleteCriteria) and not to the fetch overload.
    ''' </summary>
    <Serializable()> _
    Private Structure DeleteCriteria
        Public UserId As Guid

        Public Sub New(ByVal id As Guid)
            Me.UserId = id
        End Sub
    End Structure

    Public Shared Sub DeleteUser(ByVal userId As Guid)
        Dim deleteCrit As New DeleteCriteria(userId)
        DataPortal.Delete(deleteCrit)
    End Sub

    ''' <summary>
    ''' The name is lower-cased before the lookup because the UserName setter always stores names in
    ''' lower case. A Nothing userName fails on ToLower.
    ''' </summary>
    Public Shared Function IsExistUser(ByVal userName As String, ByVal anyField As Boolean, ByVal excludeId As Guid) As Boolean
        Return TUsers.IsExistUser(userName.ToLower(), anyField, excludeId)
    End Function

#End Region

#Region " Other Retrieval Methods "

    ''' <summary>
    ''' Retrieve user by any of its names.
    ''' </summary>
    ''' <param name="userName"></param>
    ''' <returns>A New User object, or Nothing if the user name wasn't found.</returns>
    Public Shared Function FindUser(ByVal userName As String) As User
        ' Only the first matching row is used. The reader is closed before the permissions query
        ' runs, and the user built from it is marked as a child by the constructor.
        Dim foundUser As User
        Using reader As New SafeExclusiveDataReader(TUsers.FindUsersByAnyName(userName))
            If reader.Read() Then
                ' Passing Nothing for permissions leaves every module Allow flag True. The Fetch
                ' call after the Using block then clears the flags that have a denying permission
                ' row.
                foundUser = New User(reader, Nothing)
            Else
                Return Nothing
            End If
        End Using
        foundUser.Fetch(GetUserPermissions(foundUser.UserId))
        Return foundUser
    End Function

#End Region

#Region " DataPortal "

    ''' <summary>
    ''' Lets other code in the assembly turn an existing user into a CSLA child.
    ''' </summary>
    Friend Sub MarkChild()
        MarkAsChild()
    End Sub

    ''' <summary>
    ''' RunLocal keeps creation on the calling side. No database work is needed because defaults
    ''' come from the field initializers.
    ''' </summary>
    <RunLocal()> _
        Protected Sub DataPortal_Create(ByVal criteria As Object)
        ' Nothing to do.
    End Sub

    Private Sub DataPortal_Fetch(ByVal crit As Criteria)
        ' Returns before validation, so the object keeps only its initializer values.
        If crit.UserId.Equals(Guid.Empty) Then
            Exit Sub    ' Shortcut for demo data
        End If
        ' Retrieval for auth. Shouldn't go through cache or Fetch since we need the password too.
        Dim permissions() As TObjectPermissions = GetUserPermissions(crit.UserId).ToArray()
        ' Permissions are read into an array before this reader opens. If no row matches, the
        ' fields keep their defaults.
        Using reader As New SafeExclusiveDataReader(TUsers.SelectOne(crit.UserId))
            If reader.Read() Then
                FetchObject(reader, Nothing, permissions)
            End If
        End Using
        ' Rules are checked after loading so that IsValid reflects the stored data. For example, a
        ' stored first name longer than 32 characters shows up as a broken rule.
        ValidationRules.CheckRules()
    End Sub

#Region " Special DataPortal_Fetch "

    ''' <summary>
    ''' Any IDataRecord is accepted and wrapped in a SafeDataRecord unless it already implements
    ''' ISafeDataRecord. The record must contain the columns that mode asks for. The object is
    ''' marked neither child nor old here.
    ''' </summary>
    Public Shared Function FromDataRecord(ByVal dataRecord As IDataRecord, ByVal mode As UserRecordMode) As User
        Dim item As New User()
        Dim rec As ISafeDataRecord = TryCast(dataRecord, ISafeDataRecord)
        If rec Is Nothing Then
            rec = New SafeDataRecord(dataRecord)
        End If
        item.Fetch(rec, mode)
        Return item
    End Function

    ''' <summary>
    ''' UserId is always read. The other columns are read only when their flag is set in mode,
    ''' tested bitwise. For example, a mode holding only MainFields fills the names but leaves
    ''' _password as it was and _profile empty.
    ''' </summary>
    Private Sub Fetch(ByVal dr As ISafeDataRecord, ByVal mode As UserRecordMode)

        _userId = dr.GetGuid("UserId")
        If (mode And UserRecordMode.MainFields) = UserRecordMode.MainFields Then
            _userName = dr.GetString("UserName")
            _firstName = dr.GetString("FirstName")
            _lastName = dr.GetString("LastName")
            _title = dr.GetString("Title")
            _phone = dr.GetString("Phone")
            _mobile = dr.GetString("Mobile")
            _email = dr.GetString("Email")
            _reportsTo = dr.GetGuid("ReportsTo")
            _userTeamId = dr.GetGuid("UserTeamId")
            _reportsToName = dr.GetString("ReportsToName")
            _isAdmin = dr.GetBoolean("IsAdmin")
            _isAutoSubscribe = dr.GetBoolean("IsAutoSubscribe")
            _isSales = dr.GetBoolean("IsSales")
            ' These columns are read only when the schema reports support for them, so that a
            ' record without them can still be read.
            If TOrders.Supported Then
                _isExecutive = dr.GetBoolean("IsExecutive")
                _salesRegionID = dr.GetGuid("SalesRegionID")
            End If
            If TUsers.Supported_TimeZone Then
                _timeZoneID = dr.GetGuid("TimeZoneID")
            End If
        End If

        ' When FromDb throws, the raw stored text is kept as the password and the user is flagged
        ' through IsBadPassword, so loading does not fail.
        If (mode And UserRecordMode.PasswordAndActivity) = UserRecordMode.PasswordAndActivity Then
            Try
                _password = UserPassword.FromDb(dr.GetString("Password"))
            Catch
                _password = New UserPassword(dr.GetString("Password"))  ' The stored text, as Decode keeps text it cannot read; never an empty password.
                _isBadPassword = True
            End Try

            _profile = dr.GetString("Profile")
            ' IsInactive is gated on the same time-zone support flag as TimeZoneID.
            If TUsers.Supported_TimeZone Then
                _isInactive = dr.GetBoolean("IsInactive")
            End If
        End If
    End Sub

    ''' <summary>
    ''' With a source, fields are copied. Without one, a Full record is read and every module flag
    ''' is reset to True before denials are applied, so a Refresh does not keep a denial that has
    ''' since been removed.
    ''' </summary>
    Private Sub FetchObject(ByVal dr As SafeDataReader, ByVal source As User, ByVal permissions() As TObjectPermissions)
        If source IsNot Nothing Then
            CopyFieldsFrom(source)
        Else
            Fetch(New SafeDataRecord(dr), UserRecordMode.Full)

            _allowOpportunities = True
            _allowQuotations = True
            _allowSales = True
            _allowAccounts = True
            _allowActivities = True
            _allowCalendar = True
            _allowContacts = True
            _allowLeads = True
            _allowCampaigns = True
            _allowDashboards = True
            _allowCases = True
            If permissions IsNot Nothing Then
                Fetch(permissions)
            End If
        End If
        ' _oldUserName snapshots the loaded name so that a later rename can be compared against
        ' it. MarkOld makes a subsequent save go to DataPortal_Update instead of Insert.
        _oldUserName = _userName
        MarkOld(True)
    End Sub

    ''' <summary>
    ''' Copy all business fields from source object. 
    ''' </summary>
    ''' <param name="source">Object to duplicate.</param>
    ''' <param name="mode">DuplicateObjectMode specifying object creation mode.</param>
    ''' <remarks></remarks>
    Protected Overrides Sub CopyFieldsFrom(ByVal source As User, ByVal mode As DuplicateObjectMode)
        ' _userId is copied only in ExactCopy mode. In other modes the object keeps its own id.
        ' _isLeadManager, _isBadPassword and the team and group loaders are not copied.
        _userName = source._userName
        _password = source._password
        _firstName = source._firstName
        _lastName = source._lastName
        _title = source._title
        _profile = source._profile
        _phone = source._phone
        _mobile = source._mobile
        _email = source._email
        _reportsTo = source._reportsTo
        _userTeamId = source._userTeamId
        _reportsToName = source._reportsToName
        _isAdmin = source._isAdmin
        _isAutoSubscribe = source._isAutoSubscribe
        _isSales = source._isSales
        _isExecutive = source._isExecutive
        _salesRegionID = source.SalesRegionID
        _allowOpportunities = source._allowOpportunities
        _allowQuotations = source._allowQuotations
        _allowSales = source._allowSales
        _allowAccounts = source._allowAccounts
        _allowActivities = source._allowActivities
        _allowCalendar = source._allowCalendar
        _allowContacts = source._allowContacts
        _timeZoneID = source._timeZoneID
        _isInactive = source._isInactive
        _allowDashboards = source._allowDashboards
        _allowCases = source._allowCases
        _allowLeads = source._allowLeads
        _allowCampaigns = source._allowCampaigns

        Select Case mode
            Case DuplicateObjectMode.ExactCopy
                _userId = source._userId
            Case DuplicateObjectMode.DifferentInternalIdAndName
                ' The copy gets a distinct user name so that it does not collide with the source
                ' on save.
                _userName = FindUniqueCopyName(_userName)
        End Select
    End Sub

#End Region

    ''' <summary>
    ''' A row clears a flag only when it belongs to this user, is the legacy module-access
    ''' permission, and is Disallowed. Argument ids not listed leave every flag unchanged, and a
    ''' module with no row stays allowed.
    ''' </summary>
    Private Sub Fetch(ByVal permissions As IEnumerable(Of TObjectPermissions))
        For Each item As TObjectPermissions In permissions
            ' Enabled: 1 = allowed, 2 = denied
            If item.ObjectID = _userId AndAlso _
                item.PermissionID = ObjectPermissions.PERMISSION_ACCESS_MODULE_LEGACY AndAlso _
                item.Enabled = ObjectPermissionMode.Disallowed Then
                Select Case item.ArgumentID
                    Case ObjectTypeID.SaleID
                        _allowSales = False
                    Case ObjectTypeID.QuotationID
                        _allowQuotations = False
                    Case ObjectTypeID.OpportunityID
                        _allowOpportunities = False
                    Case ObjectTypeID.AccountID
                        _allowAccounts = False
                    Case ObjectTypeID.ContactID
                        _allowContacts = False
                    Case ObjectTypeID.CalendarID
                        _allowCalendar = False
                    Case ObjectTypeID.TaskID
                        _allowActivities = False
                    Case ObjectTypeID.LeadID
                        _allowLeads = False
                    Case ObjectTypeID.DashboardID
                        _allowDashboards = False
                    Case ObjectTypeID.LeadID
                        _allowLeads = False
                    Case ObjectTypeID.CaseID
                        _allowCases = False
                    Case ObjectTypeID.CampaignID
                        _allowCampaigns = False
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' A TUsers instance is filled only to build its CommonObject. Neither Insert nor Update is
    ''' called here.
    ''' </summary>
    Public Function ToCommonData() As CUser
        Dim table As New TUsers()
        FillParameters(table)
        Return table.CommonObject
    End Function

    'Create new user
    Protected Overrides Sub DataPortal_Insert()
        ' The order matters. _userId is read back from the inserted row before UpdateChildren
        ' runs, because the permission rows written there use _userId as their ObjectID.
        Dim parameters As New TUsers()
        FillParameters(parameters)
        parameters.Insert(Me)
        _userId = parameters.UserId
        _oldUserName = _userName
        UpdateChildren()
        ' The cached user list is cleared so that pick lists include the new user.
        GlobalCache.Instance.ClearUserList()
    End Sub

    'Update user profile
    Protected Overrides Sub DataPortal_Update()
        ' Same sequence as insert. _oldUserName is reset after the write so that the saved name
        ' becomes the baseline.
        Dim parameters As New TUsers()
        FillParameters(parameters)
        parameters.Update(Me)
        _oldUserName = _userName
        UpdateChildren()
        GlobalCache.Instance.ClearUserList()
    End Sub

    ''' <summary>
    ''' The list is empty when the permissions table is not supported. Otherwise it holds every
    ''' legacy module-access row returned for userID, each built from the current reader row.
    ''' </summary>
    Friend Shared Function GetUserPermissions(ByVal userID As Nullable(Of Guid)) As List(Of TObjectPermissions)
        Dim result As New List(Of TObjectPermissions)
        If TObjectPermissions.Supported Then
            Using reader As New SafeExclusiveDataReader(TObjectPermissions.SelectByID(Nothing, userID, ObjectPermissions.PERMISSION_ACCESS_MODULE_LEGACY, Nothing))
                While reader.Read()
                    Dim item As TObjectPermissions = TObjectPermissions.CreateNew()
                    item.Fetch(reader)
                    result.Add(New TObjectPermissions(reader))
                End While
            End Using
        End If
        Return result
    End Function

    ''' <summary>
    ''' Module flags are written to permission rows first. Lead-manager access is written only if it
    ''' was loaded or set. The team and group loaders are saved only if TeamIDs or GroupIds were
    ''' accessed.
    ''' </summary>
    Private Sub UpdateChildren()
        If TObjectPermissions.Supported Then
            Dim list As List(Of TObjectPermissions) = GetUserPermissions(_userId)
            UpdatePermissions(list, _allowSales, ObjectTypeID.SaleID)
            UpdatePermissions(list, _allowOpportunities, ObjectTypeID.OpportunityID)
            UpdatePermissions(list, _allowQuotations, ObjectTypeID.QuotationID)
            UpdatePermissions(list, _allowAccounts, ObjectTypeID.AccountID)
            UpdatePermissions(list, _allowContacts, ObjectTypeID.ContactID)
            UpdatePermissions(list, _allowActivities, ObjectTypeID.TaskID)
            UpdatePermissions(list, _allowCalendar, ObjectTypeID.CalendarID)
            UpdatePermissions(list, _allowLeads, ObjectTypeID.LeadID)
            UpdatePermissions(list, _allowDashboards, ObjectTypeID.DashboardID)
            UpdatePermissions(list, _allowCases, ObjectTypeID.CaseID)
            UpdatePermissions(list, _allowCampaigns, ObjectTypeID.CampaignID)

            ' Nothing means neither the IsLeadManager getter nor its setter ran, so there is no
            ' value to save.
            If _isLeadManager IsNot Nothing Then
                EnsureObjectPermissions()
                _objectPermissions.UpdateAccess(CType(PermittedAction.PERMISSION_MODULE_ACTION_ARG_LEADMANAGER, Guid), _isLeadManager.Value)
            End If
        End If
        If Me._userTeamIds IsNot Nothing Then
            Me._userTeamIds.UpdateDb()
        End If
        If Me._userGroupIds IsNot Nothing Then
            Me._userGroupIds.UpdateDb()
        End If
    End Sub

    ''' <summary>
    ''' Rows are matched by ArgumentID only, since the list already belongs to this user. Allowing
    ''' only updates existing rows and never inserts one. Denying updates the rows or inserts one.
    ''' For example: no rows plus AllowSales False inserts one Disallowed SaleID row. Setting it
    ''' True later flips that row to Allowed rather than deleting it.
    ''' </summary>
    Private Sub UpdatePermissions(ByVal l As List(Of TObjectPermissions), ByVal allow As Boolean, ByVal typeID As ObjectTypeID)
        ' Enabled: 1 = allowed, 2 = denied
        If allow Then
            For i As Integer = 0 To l.Count() - 1
                Dim p As TObjectPermissions = l(i)
                If p.ArgumentID = typeID AndAlso p.Enabled <> ObjectPermissionMode.Allowed Then
                    ' We updates only security.enable
                    p.Enabled = ObjectPermissionMode.Allowed
                    ' The row records the connection's current user as the one who changed it.
                    p.UserID = ConnectionManager.UserId
                    p.Update(Nothing)
                    l(i) = p
                End If
            Next
        Else
            Dim exists As Boolean = False
            For i As Integer = 0 To l.Count() - 1
                Dim p As TObjectPermissions = l(i)
                If p.ArgumentID = typeID Then
                    If p.Enabled <> ObjectPermissionMode.Disallowed Then
                        p.Enabled = ObjectPermissionMode.Disallowed
                        p.UserID = ConnectionManager.UserId
                        p.Update(Nothing)
                        l(i) = p
                    End If
                    exists = True
                End If
            Next

            ' A missing row means the module is allowed, so a denial must be written as a new row.
            If Not exists Then
                Dim p As TObjectPermissions = TObjectPermissions.CreateNew()
                p.ID = Guid.NewGuid()
                p.ArgumentID = CType(typeID, Guid)
                p.Enabled = ObjectPermissionMode.Disallowed
                p.ObjectID = _userId
                p.PermissionID = ObjectPermissions.PERMISSION_ACCESS_MODULE_LEGACY
                p.Insert(Me)
                l.Add(p)
            End If
        End If

    End Sub


    'Delete user
    Protected Overrides Sub DataPortal_DeleteSelf()
        ' Delegates to the criteria delete, using this object's own id.
        Me.DataPortal_Delete(New DeleteCriteria(_userId))
    End Sub

    Private Sub DataPortal_Delete(ByVal crit As DeleteCriteria)
        ' The user row is removed first. Then every relationship fetched for the user is deleted,
        ' and finally the user-list cache is cleared.
        TUsers.Delete(crit.UserId, Settings.DelArgs(ObjectTypeID.UserID))

        For Each rel As Relationship In Relationships.FetchFromDatabase(crit.UserId, ObjectTypeID.UserID, False)
            rel.DeleteObject()
        Next

        ' Clear out user cache whenever a user is deleted    ' Changes the picklist; removes an item
        GlobalCache.Instance.ClearUserList() ' Clear out cache of users
    End Sub

    ''' <summary>
    ''' A new object has no row, so there is nothing to delete. After deleting, MarkNew makes a
    ''' later save insert the user again.
    ''' </summary>
    Friend Sub DeleteSelf()
        If Me.IsNew Then
            Exit Sub
        End If
        DataPortal_Delete(New DeleteCriteria(_userId))
        MarkNew()
    End Sub

    ''' <summary>
    ''' Values are read through the public properties. The password is written in its Encoded form,
    ''' so _password must be set before any save or ToCommonData call.
    ''' </summary>
    Private Sub FillParameters(ByVal userTable As TUsers)
        userTable.UserName = UserName
        userTable.Password = _password.Encoded
        userTable.FirstName = FirstName
        userTable.LastName = LastName
        userTable.Title = Title
        userTable.Profile = Profile
        userTable.Phone = Phone
        userTable.Mobile = Mobile
        userTable.UserId = UserId
        userTable.Email = Email
        userTable.ReportsTo = ReportsTo
        userTable.IsAdmin = IsAdmin
        userTable.IsAutoSubscribe = IsAutoSubscribe
        userTable.IsSales = IsSales
        userTable.IsExecutive = IsExecutive
        userTable.SalesRegionID = SalesRegionID
        userTable.UserTeamId = UserTeamId
        userTable.IsInactive = IsInactive
        userTable.TimeZoneID = TimeZoneID
    End Sub

#End Region

    ''' <summary>
    ''' First and last name are always joined with a space, even when one is empty, so "A" with no
    ''' last name gives "A ". FullName instead falls back to the user name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _firstName & " " & _lastName
    End Function

    ''' <summary>
    ''' Exposes _userId as the base-class identity.
    ''' </summary>
    Public Overrides ReadOnly Property Id() As Guid
        Get
            Return _userId
        End Get
    End Property

End Class
