' Reads application users from the Users table into read-only CSLA objects and lists. Each
' UserInfo keeps most columns in a CommonData.CUser object, reached through private accessor
' properties, and the rest in plain fields; FetchObject fills both from one reader row, and the
' public properties only read them back. GetUserInfo and the UserList factories go through
' DataPortal.Fetch, which calls the DataPortal_Fetch overload matching the criteria type. Lists
' build one UserInfo per row with the Friend reader constructor and drop rows whose Id is already
' present, while the cache helpers read GlobalCache's full user list instead of the database.
Imports Csla
Imports Csla.Data

<Serializable()> _
Public Class UserInfo
	Inherits ReadOnlyBase(Of UserInfo)
	Implements IHasId, System.IFormattable, IHasName

#Region "CslaReadOnlyBase"

#Region "Members"

	''' <summary>
	''' Sentinel created on the first read of NO_USER_CHANGE and returned on every later read.
	''' </summary>
	Private Shared _no_user_change As UserInfo

	Public Shared Function ResolveUserIds(ByVal source As IEnumerable(Of UserInfo)) As Guid()
		' Collects the distinct real user ids of source, dropping the NO_USER_CHANGE sentinel and
		' Guid.Empty; for ids {A, sentinel, Empty, A} the result is {A}.
		Return source.Select(Function(x) x.Id).Where(Function(x) x <> NO_USER_CHANGE.Id AndAlso x <> Guid.Empty).Distinct().ToArray()
	End Function

#Region "Accessors"

	''' <summary>
	''' Represents no change to the user property
	''' during an optimisticaly concurent save (to ignore recent update)
	''' </summary>
	Public Shared ReadOnly Property NO_USER_CHANGE() As UserInfo
		Get
			' Built lazily with a fixed id and a display name that starts with a space; only name
			' and id are set, so every other field keeps its default.
			If _no_user_change Is Nothing Then
				Const displayName As String = " (no user change)"
				Dim id As New Guid("8E21490C-7C85-4AFB-AA4A-08852C44A7DB")
				_no_user_change = New UserInfo(displayName, id)
			End If
			Return _no_user_change
		End Get
	End Property

#End Region

#End Region

#End Region

	''' <summary>
	''' Hands out the CUser object that backs the private accessor properties below.
	''' </summary>
	Public Function ToCommonData() As CommonData.CUser
		Return Me.cUser
	End Function

#Region "Business Methods"

#Region "Members"

	''' <summary>
	''' Holds id, names, title, profile, phone, mobile, email, ReportsTo and the admin and inactive
	''' flags; the team id and the other flags live in the separate fields.
	''' </summary>
	Private cUser As New CommonData.CUser

	Private _password As UserPassword
	Private __userTeamId As Guid
	Private _reportsToName As String
	Private _timeZoneID As Guid
	Private _isAutoSubscribe As Boolean
	Private _isBadPassword As Boolean
	Private _isSales As Boolean
	Private _salesRegionID As Guid
	Private _isExecutive As Boolean

#Region "Accessors"

	''' <summary>
	''' Each private accessor property reads and writes the matching CUser member, so FetchObject
	''' and the constructors fill cUser through them.
	''' </summary>
	Private Property _userId() As Guid
		Get
			Return cUser.Id
		End Get
		Set(ByVal value As Guid)
			cUser.Id = value
		End Set
	End Property

	Private Property _userName() As [String]
		Get
			Return cUser.UserName
		End Get
		Set(ByVal value As [String])
			cUser.UserName = value
		End Set
	End Property

	Private Property _firstName() As [String]
		Get
			Return cUser.FirstName
		End Get
		Set(ByVal value As [String])
			cUser.FirstName = value
		End Set
	End Property

	Private Property _lastName() As [String]
		Get
			Return cUser.LastName
		End Get
		Set(ByVal value As [String])
			cUser.LastName = value
		End Set
	End Property

	Private Property _title() As [String]
		Get
			Return cUser.Title
		End Get
		Set(ByVal value As [String])
			cUser.Title = value
		End Set
	End Property

	Private Property _profile() As [String]
		Get
			Return cUser.Profile
		End Get
		Set(ByVal value As [String])
			cUser.Profile = value
		End Set
	End Property

	Private Property _phone() As [String]
		Get
			Return cUser.Phone
		End Get
		Set(ByVal value As [String])
			cUser.Phone = value
		End Set
	End Property

	Private Property _mobile() As [String]
		Get
			Return cUser.Mobile
		End Get
		Set(ByVal value As [String])
			cUser.Mobile = value
		End Set
	End Property

	Private Property _email() As [String]
		Get
			Return cUser.Email
		End Get
		Set(ByVal value As [String])
			cUser.Email = value
		End Set
	End Property

	Private Property _userTeamId() As Guid
		Get
			Return __userTeamId
		End Get
		Set(ByVal value As Guid)
			__userTeamId = value
		End Set
	End Property

	''' <summary>
	''' Maps Guid.Empty to a null ReportsTo on write and null back to Guid.Empty on read, so callers
	''' only ever see a plain Guid.
	''' </summary>
	Private Property _reportsTo() As Guid
		Get
			Return cUser.ReportsTo.GetValueOrDefault
		End Get
		Set(ByVal value As Guid)
			' An unassigned Guid? is Nothing, so the Empty branch stores null.
			Dim g As Guid?
			If value = Guid.Empty Then
				cUser.ReportsTo = g
			Else
				cUser.ReportsTo = value
			End If
		End Set
	End Property

	Private Property _isAdmin() As Boolean
		Get
			Return cUser.IsAdmin
		End Get
		Set(ByVal value As Boolean)
			cUser.IsAdmin = value
		End Set
	End Property

	Private Property _isInactive() As Boolean
		Get
			Return cUser.IsInactive
		End Get
		Set(ByVal value As Boolean)
			cUser.IsInactive = value
		End Set
	End Property

#End Region

#End Region

#Region "Accessors"

	''' <summary>
	''' Marks Id as primary key and identity for data-bound designers.
	''' </summary>
	<System.ComponentModel.DataObjectField(True, True)> _
	Public ReadOnly Property Id() As Guid Implements IHasId.Id
		Get
			Return _userId
		End Get
	End Property

	''' <summary>The user's id under the name the screens read (same as Id).</summary>
	Public ReadOnly Property UserId() As Guid
		Get
			Return _userId
		End Get
	End Property

	Public ReadOnly Property UserName() As [String]
		Get
			Return _userName
		End Get
	End Property

	Public ReadOnly Property Password() As UserPassword
		Get
			Return Me._password
		End Get
	End Property

	Public ReadOnly Property FirstName() As [String]
		Get
			Return _firstName
		End Get
	End Property

	Public ReadOnly Property IsExecutive() As Boolean
		Get
			Return _isExecutive
		End Get
	End Property

	Public ReadOnly Property SalesRegionID() As Guid
		Get
			Return _salesRegionID
		End Get
	End Property

	Public ReadOnly Property LastName() As [String]
		Get
			Return _lastName
		End Get
	End Property

	Public ReadOnly Property Title() As [String]
		Get
			Return _title
		End Get
	End Property

	Public ReadOnly Property Profile() As [String]
		Get
			Return _profile
		End Get
	End Property

	Public ReadOnly Property Phone() As [String]
		Get
			Return _phone
		End Get
	End Property

	Public ReadOnly Property Mobile() As [String]
		Get
			Return _mobile
		End Get
	End Property

	Public ReadOnly Property Email() As [String]
		Get
			Return _email
		End Get
	End Property

	Public ReadOnly Property ReportsTo() As Guid
		Get
			Return _reportsTo
		End Get
	End Property

	Public ReadOnly Property UserTeamId() As Guid
		Get
			Return _userTeamId
		End Get
	End Property

	''' <summary>
	''' Team loaded on demand by the UserTeam property.
	''' </summary>
	Private _userTeam As UserTeam = Nothing

	''' <summary>
	''' find associated user team
	''' </summary>
	Public ReadOnly Property UserTeam() As UserTeam
		Get
			' Loads only while nothing is cached and a team id is set; an exception is caught and
			' leaves Nothing, so the load is tried again on the next read.
			If _userTeam Is Nothing And _userTeamId <> Guid.Empty Then
				Try
					_userTeam = WellaBex.BusinessLayer.UserTeam.GetUserTeam(_userTeamId)
				Catch
				End Try
			End If
			Return _userTeam
		End Get
	End Property

	Public ReadOnly Property UserTeamName() As String
		Get
			' Gives the team's name through UserTeam.UserTeam, or an empty string when there is no
			' team id or the team could not be loaded.
			If _userTeamId <> Guid.Empty AndAlso Me.UserTeam IsNot Nothing Then Return Me.UserTeam.UserTeam
			Return ""
		End Get
	End Property

	Public ReadOnly Property TimeZoneID() As Guid
		Get
			Return _timeZoneID
		End Get
	End Property

	Public ReadOnly Property ReportsToName() As String
		Get
			Return _reportsToName
		End Get
	End Property

	Public ReadOnly Property FullName() As String
		Get
			' Falls back to UserName when FirstName is empty; otherwise LastName is appended only
			' when present: FirstName "Sam" and LastName "Lee" give "Sam Lee", an empty LastName
			' gives "Sam".
			Dim result As String = FirstName
			If [String].IsNullOrEmpty(result) Then
				result = UserName
			ElseIf Not [String].IsNullOrEmpty(LastName) Then
				result = result & " " & LastName
			End If
			Return result
		End Get
	End Property

#End Region

#Region " Valid "

	''' <summary>
	''' Builds a user from just a name and an id, as NO_USER_CHANGE does; no database read takes
	''' place.
	''' </summary>
	Public Sub New(ByVal s As String, ByVal id As Guid)
		MyBase.New()
		_userName = s
		_userId = id
	End Sub

	Public ReadOnly Property IsInactive() As Boolean
		Get
			Return _isInactive
		End Get
	End Property

#End Region

#Region " Valid "

	Public ReadOnly Property IsAdmin() As Boolean
		Get
			Return _isAdmin
		End Get
	End Property

	''' <summary>
	''' The Users table holds no audit-manager flag, so no user of the database is one.
	''' </summary>
	Public ReadOnly Property IsAuditManager() As Boolean
		Get
			Return False
		End Get
	End Property

	Public ReadOnly Property IsBadPassword() As Boolean
		Get
			Return _isBadPassword
		End Get
	End Property

	Public ReadOnly Property IsAutoSubscribe() As Boolean
		Get
			Return _isAutoSubscribe
		End Get
	End Property

#End Region

	Public ReadOnly Property IsSales() As Boolean
		Get
			' True when the stored IsSales flag is set; otherwise the profile's salesperson
			' permission decides, and a check with no value counts as allowed: flag False with
			' CheckAccess Nothing gives True, with CheckAccess False gives False.
			If Not _isSales Then
				Dim allow = GlobalCache.Instance.UserProfilePermissions(_profile) _
					.CheckAccess(PermittedAction.PERMISSION_MODULE_ACTION_ARG_SALESPERSON)
				If Not allow.GetValueOrDefault(True) Then
					Return False
				End If
			End If
			Return True
		End Get
	End Property


	''' <summary>
	''' The id CSLA uses to identify this object.
	''' </summary>
	Protected Overrides Function GetIdValue() As [Object]

		Return _userId

	End Function

#End Region

#Region " Factory Methods "


	''' <summary>
	''' Placeholder entry labelled "All Users"; its ReportsTo is a fixed non-empty GUID, so
	''' _reportsTo keeps it instead of storing null.
	''' </summary>
	Public Shared Function GetEmptyUserInfo() As UserInfo
		Dim emptyUser = New UserInfo()

		emptyUser._firstName = "All Users"
		emptyUser._reportsTo = New Guid("00000000-0000-0000-0000-000000000001")

		Return emptyUser
	End Function

	Public Shared Function GetUserInfo(ByVal userId As Guid) As UserInfo
		' An empty id returns Nothing without touching the database.
		If userId.Equals(Guid.Empty) Then
			Return Nothing
		End If
		' DataPortal routes Criteria to the matching DataPortal_Fetch; when no row matches, the
		' returned object keeps its default field values.
		Return DataPortal.Fetch(Of UserInfo)(New UserInfo.Criteria(userId))
	End Function

	Public Shared Function GetUserInfo(ByVal userName As String) As UserInfo
		' In Visual Basic, = treats Nothing as an empty string, so a null name also returns
		' Nothing here.
		If userName = [String].Empty Then
			Return Nothing
		End If
		Return DataPortal.Fetch(Of UserInfo)(New UserInfo.LoginCriteria(userName))
	End Function

	Public Shared Function GetUserInfoFromCache(ByVal userId As Guid) As UserInfo
		' Looks the id up in GlobalCache's full user list rather than reading the database.
		Return GlobalCache.Instance.GetUserListFull().Find(userId)
	End Function

	''' <summary>
	''' retrieves this user and all users reporting
	''' directly to this user
	''' </summary>
	Public Shared Function GetReportToUserIdList(ByVal userId As Guid) As HashSet(Of Guid)
		' Seeds the set with the user itself, then adds only direct reports, not their reports in
		' turn: if B and C report to A and D reports to B, the result for A is {A, B, C}.
		Dim userIdList As New HashSet(Of Guid)
		userIdList.Add(userId)
		For Each user As UserInfo In GlobalCache.Instance.GetUserListFull()
			If user.ReportsTo.Equals(userId) Then
				userIdList.Add(user.Id)
			End If
		Next
		Return userIdList
	End Function

#End Region

#Region " Data Access "

	''' <summary>
	''' Serializable so DataPortal can carry the criteria across to the data access side.
	''' </summary>
	<Serializable()> _
	Private Class Criteria
		Public UserId As Guid
		Public Sub New(ByVal userId As Guid)
			Me.UserId = userId
		End Sub
	End Class

	<Serializable()> _
	Private Class LoginCriteria
		Public UserName As String
		Public Sub New(ByVal userName As String)
			Me.UserName = userName
		End Sub
	End Class

	''' <summary>
	''' Builds one user from the reader's current row; the list fetches advance the reader
	''' themselves.
	''' </summary>
	Friend Sub New(ByVal dr As SafeDataReader)
		MyBase.New()
		FetchObject(dr)
	End Sub

	Private Sub New()
		' prevent direct creation
	End Sub

	Private Overloads Sub DataPortal_Fetch(ByVal criteria As Criteria)
		Using dr As New SafeExclusiveDataReader(DataLayer.TUsers.SelectOne(criteria.UserId))
			' When no row is read, the object keeps its defaults.
			If dr.Read() Then
				FetchObject(dr)
			End If
		End Using
	End Sub

	''' <summary>
	''' Same as the id fetch, but the row is looked up by user name.
	''' </summary>
	Private Overloads Sub DataPortal_Fetch(ByVal criteria As LoginCriteria)
		Using dr As New SafeExclusiveDataReader(DataLayer.TUsers.SelectOne(criteria.UserName))
			If dr.Read() Then
				FetchObject(dr)
			End If
		End Using
	End Sub

	''' <summary>
	''' fetches from a data reader
	''' </summary>
	Private Sub FetchObject(ByVal dr As SafeDataReader)
		' Reads go through the private accessor properties, so most values land in cUser.
		_userId = dr.GetGuid("UserId")
		_userName = dr.GetString("UserName")
		_firstName = dr.GetString("FirstName")
		_lastName = dr.GetString("LastName")
		_title = dr.GetString("Title")
		_profile = dr.GetString("Profile")
		_phone = dr.GetString("Phone")
		_mobile = dr.GetString("Mobile")
		_email = dr.GetString("Email")
		' Goes through _reportsTo, so an empty GUID is kept as null in cUser.
		_reportsTo = dr.GetGuid("ReportsTo")
		_userTeamId = dr.GetGuid("UserTeamId")
		_reportsToName = dr.GetString("ReportsToName")
		_isAdmin = dr.GetBoolean("IsAdmin")
		_isAutoSubscribe = dr.GetBoolean("IsAutoSubscribe")
		_isSales = dr.GetBoolean("IsSales")

		' Reset before the password is parsed, so only a failure below sets it.
		_isBadPassword = False

		' Region and executive columns are read only when the data layer reports order support;
		' otherwise both keep their defaults.
		If DataLayer.TOrders.Supported Then
			_salesRegionID = dr.GetGuid("SalesRegionID")
			_isExecutive = dr.GetBoolean("IsExecutive")
		End If

		' Time zone and inactive columns are optional in the same way.
		If (DataLayer.TUsers.Supported_TimeZone) Then
			_timeZoneID = dr.GetGuid("TimeZoneID")
			_isInactive = dr.GetBoolean("IsInactive")
		End If

		' A stored password UserPassword.FromDb cannot read does not stop the load: the user still
		' loads, with IsBadPassword True and Password not set.
		Try
			_password = UserPassword.FromDb(dr.GetString("Password"))
		Catch ex As Exception
			_isBadPassword = True
		End Try

	End Sub

#End Region

#Region "IFormattable Members"

	''' <summary>
	''' Follows the FullName rule, so a user without a first name shows as its UserName.
	''' </summary>
	Public Overrides Function ToString() As String
		Return FullName
	End Function

	''' <summary>
	''' FullName
	''' </summary>
	Private Overloads Function ToString(ByVal format As System.String, ByVal formatProvider As System.IFormatProvider) As System.String Implements System.IFormattable.ToString
		' Format and provider are ignored; every format gives FullName.
		Return ToString()
	End Function

#End Region

#Region "IHasName Members"

	''' <summary>
	''' UserName
	''' </summary>
	Private ReadOnly Property Name() As System.String Implements IHasName.Name
		Get
			' IHasName exposes the login name, not FullName.
			Return UserName
		End Get
	End Property

#End Region

End Class

#Region "UserList"

''' <summary>
''' A read only collection containing a list of
''' type UserInfo
''' </summary>
<Serializable()> _
Public Class UserList
	Inherits CslaReadOnlyCollection(Of UserList, UserInfo)

#Region " Public Methods "

	''' <summary>
	''' Used by DataPortal to create the empty list that a DataPortal_Fetch overload then fills.
	''' </summary>
	Private Sub New()
	End Sub

	''' <summary>
	''' Copies the given items in their order, lifting IsReadOnly only while adding;
	''' GetSortedUserList relies on this to keep the sorted order.
	''' </summary>
	Public Sub New(ByVal list As IList(Of UserInfo))
		' convert from IList to List
		MyBase.IsReadOnly = False
		For Each item As UserInfo In list
			MyBase.Add(item)
		Next
		MyBase.IsReadOnly = True
	End Sub

	''' <summary>
	''' a token represents a set of users whose changes
	''' are being watched for; when a user associated with
	''' a specific token changes, other users may need to be notified;
	''' this method returns he list of access tokens that apply to
	''' the given user
	''' </summary>
	Public Function GetAccessTokensForUser(ByVal id As Guid) As IEnumerable(Of Guid)
		Dim user = Find(id)
		' A user missing from this list, or without a team, gets only its own id as token;
		' otherwise the user id and then its team id.
		If user Is Nothing OrElse user.UserTeamId = Guid.Empty Then Return {id}
		Return {id, user.UserTeamId}
	End Function
#End Region

#Region " Factory Methods "

	Public Shared Function GetUserList() As UserList
		Return DataPortal.Fetch(Of UserList)(Nothing)
	End Function

	Public Shared Function GetUserList(ByVal userId As Guid) As UserList
		Return DataPortal.Fetch(Of UserList)(userId)
	End Function

	Public Shared Function GetAdminUserList() As UserList
		' AdminCriteria selects the admin-only DataPortal_Fetch overload.
		Return DataPortal.Fetch(Of UserList)(New AdminCriteria)
	End Function

	Public Shared Function FindUsers(ByVal name As String, ByVal city As String, ByVal state As String) As UserList
		Return DataPortal.Fetch(Of UserList)(New FindCriteria(name, city, state))
	End Function

	Public Shared Function FindUsers(ByVal userName As String, ByVal firstName As String, ByVal lastName As String, ByVal title As String, _
	ByVal profile As String, ByVal phone As String, ByVal mobile As String, ByVal email As String, ByVal reportsTo As String, ByVal isAdmin As Boolean) As UserList
		' AdvancedFindCriteria selects the overload that passes all ten filters to
		' TUsers.FindUsers.
		Return DataPortal.Fetch(Of UserList)(New AdvancedFindCriteria(userName, firstName, lastName, title, profile, phone, mobile, email, reportsTo, isAdmin))
	End Function

	''' <summary>
	''' Returns a new UserList in sorted order; this list keeps its own order.
	''' </summary>
	Public Function GetSortedUserList(ByVal propertyName As String, ByVal direction As ComponentModel.ListSortDirection) As UserList
		' Create a SortedBindingList<T> from this UserList
		Dim sortedList = New SortedBindingList(Of UserInfo)(Me)
		sortedList.ApplySort(propertyName, direction)

		' Convert back to UserList<UserInfo>
		Return New UserList(sortedList)
	End Function

#End Region

#Region " Data Access "

	<Serializable()> _
	Private Class UserCriteria
		Public UserId As Guid
		Public Sub New(ByVal userId As Guid)
			Me.UserId = userId
		End Sub
	End Class

	<Serializable()> _
	Private Class AdminCriteria
	End Class

	<Serializable()> _
	Private Class FindCriteria
		Public FirstName As String
		Public LastName As String
		Public ReportsTo As String
		Public Sub New(ByVal firstName As String, ByVal lastName As String, ByVal reportsTo As String)
			Me.FirstName = firstName
			Me.LastName = lastName
			Me.ReportsTo = reportsTo
		End Sub
	End Class

	<Serializable()> _
	Private Class AdvancedFindCriteria
		Public UserName As String
		Public FirstName As String
		Public LastName As String
		Public Title As String
		Public Profile As String
		Public Phone As String
		Public Mobile As String
		Public Email As String
		Public ReportsTo As String
		Public IsAdmin As Boolean
		Public Sub New(ByVal userName As String, ByVal firstName As String, ByVal lastName As String, ByVal title As String, _
		ByVal profile As String, ByVal phone As String, ByVal mobile As String, ByVal email As String, ByVal reportsTo As String, ByVal isAdmin As Boolean)
			Me.UserName = userName
			Me.FirstName = firstName
			Me.LastName = lastName
			Me.Title = title
			Me.Profile = profile
			Me.Phone = phone
			Me.Mobile = mobile
			Me.Email = email
			Me.ReportsTo = reportsTo
			Me.IsAdmin = isAdmin
		End Sub
	End Class

	<Serializable()> _
	Private Class FindByAllCriteria
		Public Text As String
		Public Sub New(ByVal text As String)
			Me.Text = text
		End Sub
	End Class

	''' <summary>
	''' Reads every user and adds them through Fetch.
	''' </summary>
	Private Overloads Sub DataPortal_Fetch(ByVal criteria As Object)
		Using dr As SafeDataReader = New SafeExclusiveDataReader(DataLayer.TUsers.SelectAll())
			Fetch(dr)
		End Using
	End Sub

	''' <summary>
	''' Reads the same full user list as the Object overload.
	''' </summary>
	Private Overloads Sub DataPortal_Fetch(ByVal criteria As Guid)
		Using dr As SafeDataReader = New SafeExclusiveDataReader(DataLayer.TUsers.SelectAll())
			Fetch(dr)
		End Using
	End Sub

	Private Overloads Sub DataPortal_Fetch(ByVal criteria As AdminCriteria)

		Using dr As SafeDataReader = New SafeExclusiveDataReader(DataLayer.TUsers.SelectAll())
			MyBase.StartFetch()

			' Add the admin users only
			While dr.Read()
				Dim user As New UserInfo(dr)

				Dim canAdd As Boolean = True
				' Keeps only admin users, and of those only the first row for each Id, found by
				' scanning the items already added.
				If user.IsAdmin Then
					' Don't add this user if it has already been added.
					For Each existing As UserInfo In Me
						If user.Id = existing.Id Then
							canAdd = False
						End If
					Next
					If canAdd Then
						MyBase.Add(user)
					End If
				End If
			End While

			MyBase.EndFetch()
		End Using
	End Sub

	Private Overloads Sub DataPortal_Fetch(ByVal criteria As FindCriteria)
		Using dr As SafeDataReader = New SafeExclusiveDataReader(DataLayer.TUsers.FindUsers(criteria.FirstName, criteria.LastName, criteria.ReportsTo))
			Fetch(dr)
		End Using
	End Sub

	Private Overloads Sub DataPortal_Fetch(ByVal criteria As AdvancedFindCriteria)
		Using dr As SafeDataReader = New SafeExclusiveDataReader(DataLayer.TUsers.FindUsers(criteria.UserName, criteria.FirstName, criteria.LastName, criteria.Title, criteria.Profile, criteria.Phone, criteria.Mobile, _
		criteria.Email, criteria.ReportsTo, criteria.IsAdmin))
			Fetch(dr)
		End Using
	End Sub

	''' <summary>
	''' Each row becomes a UserInfo; a row whose Id is already in the list is dropped, so the first
	''' row for an id wins.
	''' </summary>
	Private Overloads Sub Fetch(ByVal reader As SafeDataReader)
		MyBase.StartFetch()

		While reader.Read()
			Dim user As New UserInfo(reader)

			Dim canAdd As Boolean = True
			' Don't add this user if it has already been added.
			For Each existing As UserInfo In Me
				If user.Id = existing.Id Then
					canAdd = False
				End If
			Next
			If canAdd Then
				MyBase.Add(user)
			End If
		End While

		MyBase.EndFetch()
	End Sub

#End Region

End Class

#End Region
