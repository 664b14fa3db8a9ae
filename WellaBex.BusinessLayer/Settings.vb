' Acts as the static access point for session-wide settings and permission checks. It reads server
' details from the current local database info. It asks lazily resolved session security and
' ownership managers whether the user may read, delete or own a record. It tracks the selected
' local database with a one-entry cache and stores sync preferences in My.Settings. A delete check
' goes from the Object dispatcher to a typed overload. That overload tests the module's DELETE
' permission, then refetches the record from GlobalCache and tests Write ownership.
' SetLocalDatabase must run before GetLocalDatabase can see a new database, and sync preferences
' persist only when Save runs.
Imports Csla
Imports WellaBex.CommonData

Imports WellaBex.CommonData.DataManagement
Imports WellaBex.CommonData.MetaData
Imports WellaBex.CommonData.Objects
Imports WellaBex.DataLayer
Imports WellaBex.LocalDb
Imports WellaBex.WCF

Imports System.ServiceModel.Description
Imports WellaBex.IntegrationServices

Public Class Settings

#Region "Table Accessors"

    ''' <summary>
    ''' Server values are read through ConnectionManager.Instance.LocalDbInfo on every call and are
    ''' not cached, so they follow whatever database info is current at the moment of the call.
    ''' </summary>
    Public Shared ReadOnly Property ServerName() As String
        Get
            Return ConnectionManager.Instance.LocalDbInfo.ServerInfo.Server
        End Get
    End Property

    Public Shared ReadOnly Property ServerDatabase() As String
        Get
            Return ConnectionManager.Instance.LocalDbInfo.ServerInfo.Database
        End Get
    End Property

#End Region

#Region "Security & Ownership Settings"

    ''' <summary>
    ''' The UserId placed in the arguments comes from the current server info, not from
    ''' ConnectionManager.UserId, which UpdateServerUser sets.
    ''' </summary>
    Public Shared Function DelArgs(ByVal typeId As WellaBex.CommonData.ObjectTypeID) As DeleteArgs
        Dim result As New DeleteArgs()
        With result
            .UserID = UserId
            .TypeID = typeId
        End With
        Return result
    End Function

    ''' <summary>
    ''' The manager is resolved on first use through GCF.GetService, which fills this field by
    ''' reference. Later calls reuse it, and if resolution leaves it Nothing, the next call tries
    ''' again.
    ''' </summary>
    Private Shared _sessionSecManager As ISessionSecurityManager
    Private Shared Function SessionSecurityManager() As ISessionSecurityManager
        If _sessionSecManager Is Nothing Then
            GCF.GetService(Of ISessionSecurityManager)(_sessionSecManager)
        End If
        Return _sessionSecManager
    End Function

    ''' <summary>
    ''' Resolved lazily in the same way as the security manager and shared by every ownership check
    ''' in this class.
    ''' </summary>
    Private Shared _sessionOwnershipManager As ISessionOwnershipManager
    Private Shared Function SessionOwnershipManager() As ISessionOwnershipManager
        If _sessionOwnershipManager Is Nothing Then
            GCF.GetService(Of ISessionOwnershipManager)(_sessionOwnershipManager)
        End If
        Return _sessionOwnershipManager
    End Function
    ''' <summary>
    ''' Starts a session for an admin user with the "All" profile, then clears LocalDbInfo. The
    ''' order matters: the session starts before the database info is dropped, so the server-info
    ''' properties above no longer point at the previous database afterwards.
    ''' </summary>
    Public Shared Sub UpdateSingleVersionUser()
        Dim service As ISessionSecurityManager = SessionSecurityManager()
        Dim guestuser As New CommonData.CUser
        guestuser.IsAdmin = True
        guestuser.Profile = "All"
        service.OnStartUserSession(guestuser)
        ConnectionManager.Instance.LocalDbInfo = Nothing
    End Sub

    ''' <summary>
    ''' Each single-argument overload maps its interface to the matching ObjectTypeID and forwards.
    ''' Campaigns are the exception: they go to OkToDeleteDocument, so no GlobalCache refetch
    ''' happens for them.
    ''' </summary>
    Public Shared Function OkToDelete(ByVal obj As IAccountInfo) As Boolean
        Return OkToDelete(WellaBex.CommonData.ObjectTypeID.AccountID, obj)
    End Function
    Public Shared Function OkToDelete(ByVal obj As IContactObject) As Boolean
        Return OkToDelete(WellaBex.CommonData.ObjectTypeID.ContactID, obj)
    End Function
    Public Shared Function OkToDelete(ByVal obj As ILead) As Boolean
        Return OkToDelete(WellaBex.CommonData.ObjectTypeID.LeadID, obj)
    End Function
    Public Shared Function OkToDelete(ByVal obj As ICampaign) As Boolean
        Return OkToDeleteDocument(WellaBex.CommonData.ObjectTypeID.CampaignID, obj)
    End Function
    Public Shared Function OkToDelete(ByVal obj As IOpportunity) As Boolean
        Return OkToDelete(WellaBex.CommonData.ObjectTypeID.OpportunityID, obj)
    End Function
    Public Shared Function OkToDelete(ByVal obj As IQuotation) As Boolean
        Return OkToDelete(WellaBex.CommonData.ObjectTypeID.QuotationID, obj)
    End Function
    Public Shared Function OkToDelete(ByVal obj As ITask) As Boolean
        Return OkToDelete(WellaBex.CommonData.ObjectTypeID.TaskID, obj)
    End Function
    Public Shared Function OkToDelete(ByVal obj As IActivity) As Boolean
        Return OkToDelete(WellaBex.CommonData.ObjectTypeID.ActivityID, obj)
    End Function
    Public Shared Function OkToDelete(ByVal obj As ISale) As Boolean
        Return OkToDelete(WellaBex.CommonData.ObjectTypeID.SaleID, obj)
    End Function
    ''' <summary>
    ''' Two gates must both pass. The module's DELETE permission is checked first, and only then is
    ''' the record refetched from GlobalCache and tested for Write ownership. Because of this order,
    ''' a user without the permission never causes a refetch.
    ''' </summary>
    Public Shared Function OkToDelete(ByVal typeID As WellaBex.CommonData.ObjectTypeID, ByVal obj As IActivity) As Boolean
        If HasAccessToModule(typeID, AccessPermissionLevels.DELETE) Then
            If IsOwner(GlobalCache.Instance.Refetch(obj, True), WellaBex.CommonData.DataManagement.OwnershipMode.Write) Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Same permission-then-ownership pattern as the activity overload, applied to tasks.
    ''' </summary>
    Public Shared Function OkToDelete(ByVal typeID As WellaBex.CommonData.ObjectTypeID, ByVal obj As ITask) As Boolean
        If HasAccessToModule(typeID, AccessPermissionLevels.DELETE) Then
            If IsOwner(GlobalCache.Instance.Refetch(obj, True), WellaBex.CommonData.DataManagement.OwnershipMode.Write) Then
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same pattern, applied to quotations.
    ''' </summary>
    Public Shared Function OkToDelete(ByVal typeID As WellaBex.CommonData.ObjectTypeID, ByVal obj As IQuotation) As Boolean
        If HasAccessToModule(typeID, AccessPermissionLevels.DELETE) Then
            If IsOwner(GlobalCache.Instance.Refetch(obj, True), WellaBex.CommonData.DataManagement.OwnershipMode.Write) Then
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same pattern, applied to sales.
    ''' </summary>
    Public Shared Function OkToDelete(ByVal typeID As WellaBex.CommonData.ObjectTypeID, ByVal obj As ISale) As Boolean
        If HasAccessToModule(typeID, AccessPermissionLevels.DELETE) Then
            If IsOwner(GlobalCache.Instance.Refetch(obj, True), WellaBex.CommonData.DataManagement.OwnershipMode.Write) Then
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same pattern, applied to opportunities.
    ''' </summary>
    Public Shared Function OkToDelete(ByVal typeID As WellaBex.CommonData.ObjectTypeID, ByVal obj As IOpportunity) As Boolean
        If HasAccessToModule(typeID, AccessPermissionLevels.DELETE) Then
            If IsOwner(GlobalCache.Instance.Refetch(obj, True), WellaBex.CommonData.DataManagement.OwnershipMode.Write) Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Same pattern, applied to contacts.
    ''' </summary>
    Public Shared Function OkToDelete(ByVal typeID As WellaBex.CommonData.ObjectTypeID, ByVal obj As IContactObject) As Boolean
        If HasAccessToModule(typeID, AccessPermissionLevels.DELETE) Then
            If IsOwner(GlobalCache.Instance.Refetch(obj, True), WellaBex.CommonData.DataManagement.OwnershipMode.Write) Then
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same pattern, applied to lead objects.
    ''' </summary>
    Public Shared Function OkToDelete(ByVal typeID As WellaBex.CommonData.ObjectTypeID, ByVal obj As ILeadObject) As Boolean
        If HasAccessToModule(typeID, AccessPermissionLevels.DELETE) Then
            If IsOwner(GlobalCache.Instance.Refetch(obj, True), WellaBex.CommonData.DataManagement.OwnershipMode.Write) Then
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Same pattern, applied to accounts.
    ''' </summary>
    Public Shared Function OkToDelete(ByVal typeID As WellaBex.CommonData.ObjectTypeID, ByVal obj As IAccountInfo) As Boolean
        If HasAccessToModule(typeID, AccessPermissionLevels.DELETE) Then
            If IsOwner(GlobalCache.Instance.Refetch(obj, True), WellaBex.CommonData.DataManagement.OwnershipMode.Write) Then
                Return True
            End If
        End If
        Return False
    End Function
    ''' <summary>
    ''' Unlike the typed overloads, the ownership manager receives the object as given, together
    ''' with the supplied type id, with no cache refetch.
    ''' </summary>
    Public Shared Function OkToDeleteDocument(ByVal typeId As WellaBex.CommonData.ObjectTypeID, ByVal obj As Object) As Boolean
        If HasAccessToModule(typeId, AccessPermissionLevels.DELETE) Then
            If IsOwnerOfDocument(obj, typeId, OwnershipMode.Write) Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' Admins pass at once. Otherwise the first matching interface decides, so an object that
    ''' implements several of them is judged by the earliest branch. Attachments are always
    ''' deletable. For example, a record that is only ISale reaches OkToDelete(ISale) and is checked
    ''' under SaleID.
    ''' </summary>
    Public Shared Function OkToDelete(ByVal obj As Object) As Boolean
        If IsAdmin Then
            Return True
        ElseIf TypeOf (obj) Is IAccountInfo Then
            Return OkToDelete(CType(obj, IAccountInfo))
        ElseIf TypeOf (obj) Is IContactObject Then
            Return OkToDelete(CType(obj, IContactObject))
        ElseIf TypeOf (obj) Is IOpportunity Then
            Return OkToDelete(CType(obj, IOpportunity))
        ElseIf TypeOf (obj) Is IQuotation Then
            Return OkToDelete(CType(obj, IQuotation))
        ElseIf TypeOf (obj) Is ISale Then
            Return OkToDelete(CType(obj, ISale))
        ElseIf TypeOf (obj) Is ITask Then
            Return OkToDelete(CType(obj, ITask))
        ElseIf TypeOf (obj) Is IActivity Then
            Return OkToDelete(CType(obj, IActivity))
        ElseIf TypeOf (obj) Is ILead Then
            Return OkToDelete(CType(obj, ILead))
        ElseIf TypeOf (obj) Is IAttachmentInfo Then
            Return True
        ElseIf TypeOf (obj) Is ICampaign Then
            Return OkToDelete(CType(obj, ICampaign))
        ElseIf TypeOf (obj) Is IOpportunitySubObject Then
        End If
        ' Only ownership in Write mode is tested here; no module DELETE permission is checked for
        ' objects that reach this line.
        Return DetectIsOwner(obj, OwnershipMode.Write)
    End Function

    ''' <summary>
    ''' The HasAccessToModule overloads pass their arguments unchanged to the session security
    ''' manager, which makes every access decision.
    ''' </summary>
    Public Shared Function HasAccessToModule(ByVal objectType As WellaBex.CommonData.ObjectTypeID, ByVal noAdminAssumption As Boolean, ByVal ParamArray permissions As Guid()) As Boolean
        Return SessionSecurityManager.HasAccessToModule(objectType, noAdminAssumption, permissions)
    End Function

    Public Shared Function HasAccessToModule(ByVal objectType As WellaBex.CommonData.ObjectTypeID, ByVal noAdminAssumption As Boolean, ByVal PermissionLevel As AccessPermissionLevels) As Boolean
        Return SessionSecurityManager.HasAccessToModule(objectType, noAdminAssumption, PermissionLevel)
    End Function

    Public Shared Function HasAccessToModule(ByVal objectType As WellaBex.CommonData.ObjectTypeID, ByVal PermissionLevel As AccessPermissionLevels) As Boolean
        Return SessionSecurityManager.HasAccessToModule(objectType, PermissionLevel)
    End Function
    ''' <summary>
    ''' Returns False only when a manager was obtained and it reports a non-admin user. If resolving
    ''' the manager throws, or yields Nothing, the property returns True.
    ''' </summary>
    Public Shared ReadOnly Property IsAdmin() As Boolean
        Get
            Dim secManager As ISessionSecurityManager
            Try
                secManager = SessionSecurityManager()
            Catch ex As Exception
                secManager = Nothing
            End Try
            If Not secManager Is Nothing Then
                If Not secManager.IsAdmin Then
                    Return False
                End If
            End If
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Always True, whatever the session.
    ''' </summary>
    Public Shared ReadOnly Property IsAllowEdit() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Shared ReadOnly Property IsActivitiesManager() As Boolean
        Get
            Return SessionSecurityManager.IsActivityManager
        End Get
    End Property

    ''' <summary>
    ''' Admins get every action. Anyone else needs the action in the session's permission set.
    ''' </summary>
    Public Shared Function HasAccessToAction(ByVal id As PermittedAction) As Boolean
        If IsAdmin Then Return True
        Return SessionSecurityManager.Permissions.CheckPermission(id)
    End Function

    ''' <summary>
    ''' When no mode is passed, ownership is checked for Edit.
    ''' </summary>
    Public Shared Function IsOwner(ByVal campaignObj As Campaign, Optional ByVal mode As WellaBex.CommonData.DataManagement.OwnershipMode = WellaBex.CommonData.DataManagement.OwnershipMode.Edit) As Boolean
        Return IsOwnerOfDocument(campaignObj, CommonData.ObjectTypeID.CampaignID, mode)
    End Function


    ''' <summary>
    ''' Holders of the lead-manager action count as owners of any lead. Because HasAccessToAction
    ''' returns True for admins, admins do too.
    ''' </summary>
    Public Shared Function IsOwner(ByVal leadObj As Lead, Optional ByVal mode As WellaBex.CommonData.DataManagement.OwnershipMode = WellaBex.CommonData.DataManagement.OwnershipMode.Edit) As Boolean
        If HasAccessToAction(PermittedAction.PERMISSION_MODULE_ACTION_ARG_LEADMANAGER) Then
            Return True
        End If
        Return IsOwnerOfDocument(leadObj, WellaBex.CommonData.ObjectTypeID.LeadID, mode)
    End Function
    ''' <summary>
    ''' Only the Success flag of the ownership manager's result is used; any other detail in that
    ''' result is dropped.
    ''' </summary>
    Private Shared Function IsOwnerOfDocument(ByVal obj As Object, ByVal type As WellaBex.CommonData.ObjectTypeID, ByVal mode As WellaBex.CommonData.DataManagement.OwnershipMode) As Boolean
        Return SessionOwnershipManager.IsOwner(obj, type, mode).Success
    End Function

    ''' <summary>
    ''' Contacts and accounts use dedicated manager methods, and only the Success outcome of
    ''' CheckCanPerformAttemptResult counts as ownership.
    ''' </summary>
    Public Shared Function IsOwner(ByVal contactObj As Contact, Optional ByVal mode As WellaBex.CommonData.DataManagement.OwnershipMode = WellaBex.CommonData.DataManagement.OwnershipMode.Edit) As Boolean
        Return SessionOwnershipManager().IsOwnerOfContact(contactObj, mode) = CheckCanPerformAttemptResult.Success
    End Function

    ''' <summary>
    ''' The overloads for activities, tasks, opportunities, quotations and sales have no default
    ''' mode and only supply the ObjectTypeID for the generic document check.
    ''' </summary>
    Public Shared Function IsOwner(ByVal obj As Activity, ByVal mode As WellaBex.CommonData.DataManagement.OwnershipMode) As Boolean
        Return IsOwnerOfDocument(obj, WellaBex.CommonData.ObjectTypeID.ActivityID, mode)
    End Function
    Public Shared Function IsOwner(ByVal obj As Task, ByVal mode As WellaBex.CommonData.DataManagement.OwnershipMode) As Boolean
        Return IsOwnerOfDocument(obj, WellaBex.CommonData.ObjectTypeID.TaskID, mode)
    End Function
    Public Shared Function IsOwner(ByVal obj As Opportunity, ByVal mode As WellaBex.CommonData.DataManagement.OwnershipMode) As Boolean
        Return IsOwnerOfDocument(obj, WellaBex.CommonData.ObjectTypeID.OpportunityID, mode)
    End Function
    Public Shared Function IsOwner(ByVal obj As Quotation, ByVal mode As WellaBex.CommonData.DataManagement.OwnershipMode) As Boolean
        Return IsOwnerOfDocument(obj, WellaBex.CommonData.ObjectTypeID.QuotationID, mode)
    End Function
    Public Shared Function IsOwner(ByVal obj As Sale, ByVal mode As WellaBex.CommonData.DataManagement.OwnershipMode) As Boolean
        Return IsOwnerOfDocument(obj, WellaBex.CommonData.ObjectTypeID.SaleID, mode)
    End Function

    ''' <summary>
    ''' The checks run in this order: a session that owns anything passes; then accounts and
    ''' contacts use their dedicated checks; then everything else goes to the generic document
    ''' check.
    ''' </summary>
    Public Shared Function DetectIsOwner(ByVal obj As Object, ByVal mode As WellaBex.CommonData.DataManagement.OwnershipMode) As Boolean

        Dim sessionSecManager As ISessionSecurityManager = SessionSecurityManager()
        If sessionSecManager.IsOwnerOfAnything() Then
            Return True
        End If

        Dim accountItem As Account = TryCast(obj, Account)
        If Not accountItem Is Nothing Then
            Return IsOwner(accountItem, mode)
        End If

        Dim contactItem As Contact = TryCast(obj, Contact)
        If Not contactItem Is Nothing Then
            Return IsOwner(contactItem, mode)
        End If

        ' An object that is not an IObjectMoniker has no known type, so Guid.Empty is passed as
        ' its type id to the ownership manager.
        Dim moniker As IObjectMoniker = TryCast(obj, IObjectMoniker)
        Dim docTypeId As WellaBex.CommonData.ObjectTypeID
        If Not moniker Is Nothing Then
            docTypeId = moniker.ObjectTypeId
        Else
            docTypeId = Guid.Empty
        End If
        Return IsOwnerOfDocument(obj, docTypeId, mode)

    End Function
    Public Shared Function IsOwner(ByVal accountObj As Account, ByVal mode As WellaBex.CommonData.DataManagement.OwnershipMode) As Boolean
        Return SessionOwnershipManager().IsOwnerOfAccount(accountObj, mode) = CheckCanPerformAttemptResult.Success
    End Function
#End Region

#Region "Instance"

    ''' <summary>
    ''' Updates the UserId & Profile stored in the live session
    ''' </summary>
    Public Shared Function UpdateServerUser() As String
        ' A null or empty server user name skips the lookup entirely, so the reset branch runs.
        Dim username As String = ServerUserName
        Dim info As UserInfo
        If Not String.IsNullOrEmpty(username) Then
            info = UserInfo.GetUserInfo(username)
        Else
            info = Nothing
        End If
        ' AndAlso keeps info.Id from being read when the lookup returned Nothing. A user whose Id
        ' is empty is treated like a missing user.
        If Not info Is Nothing AndAlso info.Id <> Guid.Empty Then
            WellaBex.BusinessLayer.ConnectionManager.UserId = info.Id

            Dim userCObj As WellaBex.CommonData.CUser = info.ToCommonData
            ' A failure while writing connection details to the registry is only logged. The user
            ' session below still starts.
            Try
                Dim regInfo As New WCF.ClarityConnectionInfo
                ' GetLocalDatabase loads the local database through its cache, and its resolved
                ' DbName supplies the name saved with the user's details.
                regInfo.DbName = Settings.GetLocalDatabase.DbName.Name
                regInfo.UserId = info.Id
                regInfo.UserName = User.FormatFullName(userCObj.FirstName, userCObj.LastName, userCObj.UserName)
                regInfo.UserEmail = info.Email
                WCF.ClarityConnectionInfo.SaveToRegistry(regInfo)
            Catch ex As System.Exception
                GCF.LogService.Log(ex, "")
            End Try
            ' The session starts only after UserId is set, so code that reacts to the session
            ' start sees the new id.
            SessionSecurityManager().OnStartUserSession(userCObj)
            Return username
        Else
            ' The reset branch clears ConnectionManager.UserId and starts a session for a blank
            ' CUser, so no previous user's rights remain. An empty string is returned in place of
            ' a user name.
            WellaBex.BusinessLayer.ConnectionManager.UserId = Guid.Empty
            SessionSecurityManager.OnStartUserSession(New WellaBex.CommonData.CUser)
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Gets the server user name of the current local database
    ''' </summary>
    Public Shared ReadOnly Property ServerUserName() As String
        Get
            Return ConnectionManager.Instance.LocalDbInfo.ServerInfo.User
        End Get
    End Property

    ''' <summary>
    ''' The setter reads the credentials, changes the password and assigns them back. Assigning them
    ''' back matters if LogOnCredentials is a value type, because setting the password on the
    ''' property's return value would then change only a copy.
    ''' </summary>
    Public Shared Property ServerPassword() As IUserPassword
        Get
            Return ConnectionManager.Instance.LocalDbInfo.ServerInfo.ServerCredentials.Password
        End Get
        Set(ByVal value As IUserPassword)

            Dim crds As LogOnCredentials = ConnectionManager.Instance.LocalDbInfo.ServerInfo.ServerCredentials
            crds.Password = value
            ConnectionManager.Instance.LocalDbInfo.ServerInfo.ServerCredentials = crds
        End Set
    End Property

    ''' <summary>
    ''' ServerUid and UserId come from the server info of the current local database, not from
    ''' ConnectionManager.UserId.
    ''' </summary>
    Public Shared ReadOnly Property ServerUid() As Guid
        Get
            Return ConnectionManager.Instance.LocalDbInfo.ServerInfo.ServerDbId
        End Get
    End Property

    Public Shared ReadOnly Property UserId() As Guid
        Get
            Return ConnectionManager.Instance.LocalDbInfo.ServerInfo.UserId
        End Get
    End Property

    ''' <summary>
    ''' Read access is the READ permission level for the module, decided by the session security
    ''' manager.
    ''' </summary>
    Public Shared Function UserHasAccessTo(ByVal objectType As WellaBex.CommonData.ObjectTypeID) As Boolean
        Return HasAccessToModule(objectType, AccessPermissionLevels.READ)
    End Function

#End Region

#Region "Know Info"


    ''' <summary>
    ''' String.Equals compares ordinally and is case-sensitive, so "Sales" against a configured
    ''' "sales" counts as changed.
    ''' </summary>
    Public Shared Function HasChanged(ByVal info As ConnectionInfo) As Boolean
        Return (Not String.Equals(info.DbName.Name, DataLayerSettings.Instance.LocalDbName))
    End Function

    ''' <summary>
    ''' Builds a fresh skeleton on each call. Only the configured name is tested; no database is
    ''' loaded.
    ''' </summary>
    Public Shared ReadOnly Property HasLocalDbName() As Boolean
        Get
            Return Not String.IsNullOrEmpty(GetConnectionInfoSkeleton.DbName.Name)
        End Get
    End Property

    ''' <summary>
    ''' Only DbName is filled in; LocalDb keeps its default value until GetLocalDatabase sets it.
    ''' </summary>
    Public Shared Function GetConnectionInfoSkeleton() As ConnectionInfo
        Dim connInfo As New ConnectionInfo
        Dim skeletonDbName As New DbName
        skeletonDbName.Name = DataLayerSettings.Instance.LocalDbName
        connInfo.DbName = skeletonDbName
        Return connInfo
    End Function

    ''' <summary>
    ''' A one-entry cache: the key is the LocalDatabase setting string, and the value is the
    ''' database last loaded for it.
    ''' </summary>
    Private Shared lastLocalDbCacheKey As String
    Private Shared lastLocalDb As LocalDatabase
    Public Shared Function GetLocalDatabase() As ConnectionInfo
        Dim connInfo As ConnectionInfo = GetConnectionInfoSkeleton()
        Dim cacheKey As String = DataLayerSettings.Instance.LocalDatabase
        ' Reloads when the setting has changed or when the cache was cleared. For example, with
        ' "A" cached and the setting now "B", LocalDatabase.Load("B") runs and "B" becomes the
        ' key.
        If cacheKey <> lastLocalDbCacheKey OrElse lastLocalDb Is Nothing Then
            lastLocalDbCacheKey = cacheKey
            lastLocalDb = LocalDatabase.Load(cacheKey)
        End If
        connInfo.LocalDb = lastLocalDb

        ' The name is resolved through the loader factory using the loaded database's path. This
        ' needs LocalDb to be non-Nothing, so a failed load surfaces here.
        connInfo.DbName = ConnectionManager.DbLoaderFactory.Resolve(connInfo.DbName, connInfo.LocalDb.DbPath)
        Return connInfo
    End Function

    ''' <summary>
    ''' The order is: write the path and name, clear the cached database, raise the event, then
    ''' reload My.Settings. Clearing the cache makes the next GetLocalDatabase call load again even
    ''' if the key string is unchanged.
    ''' </summary>
    Public Shared Sub SetLocalDatabase(ByVal value As DbName)
        WellaBex.DataLayer.DataLayerSettings.Instance.LocalDatabase = ConnectionManager.DbPath(value)
        DataLayer.DataLayerSettings.Instance.LocalDbName = value.Name
        lastLocalDb = Nothing
        ' The DbName is passed as sender. Handlers run before My.Settings.Reload, so they still
        ' see the settings as they were before the reload.
        RaiseEvent LocalDatabaseChanged(value, EventArgs.Empty)
        ' Reload replaces in-memory values with the persisted ones, so sync preferences set but
        ' not yet saved with Save are lost at this point.
        My.Settings.Reload()
    End Sub

    Public Shared Event LocalDatabaseChanged(ByVal sender As Object, ByVal args As EventArgs)
#End Region

#Region "Outlook Sync Settings"

    ''' <summary>
    ''' The sync setters change My.Settings only in memory; Save persists them.
    ''' </summary>
    Public Shared Property SyncAuto() As Boolean
        Get
            Return My.Settings.SyncAuto
        End Get
        Set(ByVal value As Boolean)
            My.Settings.SyncAuto = value
        End Set
    End Property
    Public Shared Property SyncBack() As Boolean
        Get
            Return My.Settings.SyncBack
        End Get
        Set(ByVal value As Boolean)
            My.Settings.SyncBack = value
        End Set
    End Property
    Public Shared Property SyncBackProgress() As Boolean
        Get
            Return My.Settings.SyncBackProgress
        End Get
        Set(ByVal value As Boolean)
            My.Settings.SyncBackProgress = value
        End Set
    End Property

    Public Shared Property SyncOnClose() As Boolean
        Get
            Return My.Settings.SyncOnClose
        End Get
        Set(ByVal value As Boolean)
            My.Settings.SyncOnClose = value
        End Set
    End Property
    ''' <summary>
    ''' Always reports False, and the setter discards any value assigned to it.
    ''' </summary>
    Public Shared Property SyncOnOpen() As Boolean
        Get
            Return False
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Shared Property SyncStatistic() As Boolean
        Get
            Return My.Settings.SyncStatistic
        End Get
        Set(ByVal value As Boolean)
            My.Settings.SyncStatistic = value
        End Set
    End Property

    ''' <summary>
    ''' The interval is passed through to My.Settings unchanged; this code does not validate its
    ''' range.
    ''' </summary>
    Public Shared Property SyncAutoInterval() As Integer
        Get
            Return My.Settings.SyncAutoInterval
        End Get
        Set(ByVal value As Integer)
            My.Settings.SyncAutoInterval = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Persists every pending My.Settings change, including the sync preferences above.
    ''' </summary>
    Public Shared Sub Save()
        My.Settings.Save()
    End Sub
End Class

''' <summary>
''' As a structure, ConnectionInfo is copied on assignment, so changing a returned copy does not
''' affect the cached LocalDatabase reference itself.
''' </summary>
<Serializable()>
Public Structure ConnectionInfo
    Public Property DbName() As DbName
    Public Property LocalDb() As LocalDatabase
End Structure

''' <summary>
''' Only carries sync options between callers; no logic or validation runs here.
''' </summary>
<Serializable()>
Public Structure SyncAgentParameters
    Public Property CompressionMode As WellaBex.Wcf.ServiceContracts.CompressionMode
    Public Property LoginResult As WellaBex.Wcf.ServiceContracts.LoginResult
    Public Property ServerUploadOnly As Boolean
    Public Property FirstSync As Boolean
End Structure
