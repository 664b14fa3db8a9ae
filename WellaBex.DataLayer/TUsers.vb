Imports System
Imports WellaBex.CommonData
Imports System.Data

Public NotInheritable Class TUsers
    Implements IHasId

    Private cData As CUser = New CUser


    Public Property CommonObject() As CUser
        Get
            Return cData
        End Get
        Set(ByVal value As CUser)
            cData = value
        End Set
    End Property


    Private _userTeamId As Guid
    Private _isAutoSubscribe As Boolean
    Private _IsExecutive As Boolean
    Private _SalesRegionID As Guid

    Public Property TimeZoneID() As Guid
        Get
            Return cData.TimeZoneID
        End Get
        Set(ByVal value As Guid)
            cData.TimeZoneID = value
        End Set
    End Property

    Public Property IsInactive() As Boolean
        Get
            Return cData.IsInactive
        End Get
        Set(ByVal value As Boolean)
            cData.IsInactive = value
        End Set
    End Property

    Public Property IsExecutive() As Boolean
        Get
            Return _IsExecutive
        End Get
        Set(ByVal value As Boolean)
            _IsExecutive = value
        End Set
    End Property

    Public Property SalesRegionID() As Guid
        Get
            Return _SalesRegionID
        End Get
        Set(ByVal value As Guid)
            _SalesRegionID = value
        End Set
    End Property

    Public Property UserId() As Guid
        Get
            Return cData.Id
        End Get
        Set(ByVal value As Guid)
            cData.Id = value
        End Set
    End Property


    Public Property UserName() As String
        Get
            Return cData.UserName
        End Get
        Set(ByVal value As String)
            cData.UserName = value
        End Set
    End Property

    Public Function Upsert(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean

        If Exists(UserId) Then
            Return Update(parentItem)
        End If
        Return Insert(parentItem)

    End Function

    Public Shared ReadOnly Property Supported_TimeZone() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Property Password() As String
        Get
            Return cData.Password
        End Get
        Set(ByVal value As String)
            cData.Password = value
        End Set
    End Property


    Public Property FirstName() As String
        Get
            Return cData.FirstName
        End Get
        Set(ByVal value As String)
            cData.FirstName = value
        End Set
    End Property


    Public Property LastName() As String
        Get
            Return cData.LastName
        End Get
        Set(ByVal value As String)
            cData.LastName = value
        End Set
    End Property

    Public Property Title() As String
        Get
            Return cData.Title
        End Get
        Set(ByVal value As String)
            cData.Title = value
        End Set
    End Property

    Public Property Profile() As String
        Get
            Return cData.Profile
        End Get
        Set(ByVal value As String)
            cData.Profile = value
        End Set
    End Property

    Public Property Phone() As String
        Get
            Return cData.Phone
        End Get
        Set(ByVal value As String)
            cData.Phone = value
        End Set
    End Property

    Public Property Mobile() As String
        Get
            Return cData.Mobile
        End Get
        Set(ByVal value As String)
            cData.Mobile = value
        End Set
    End Property

    Public Property Email() As String
        Get
            Return cData.Email
        End Get
        Set(ByVal value As String)
            cData.Email = value
        End Set
    End Property

    Public Property UserTeamId() As Guid
        Get
            Return _userTeamId
        End Get
        Set(ByVal value As Guid)
            _userTeamId = value
        End Set
    End Property

    Public Property ReportsTo() As Guid
        Get
            Return cData.ReportsTo
        End Get
        Set(ByVal value As Guid)
            cData.ReportsTo = value
        End Set
    End Property

    Public Property IsAdmin() As Boolean
        Get
            Return cData.IsAdmin
        End Get
        Set(ByVal value As Boolean)
            cData.IsAdmin = value
        End Set
    End Property


    Public Property IsAutoSubscribe() As Boolean
        Get
            Return _isAutoSubscribe
        End Get
        Set(ByVal value As Boolean)
            _isAutoSubscribe = value
        End Set
    End Property

    Private _isSales As Boolean

    Public Property IsSales() As Boolean
        Get
            Return _isSales
        End Get
        Set(ByVal value As Boolean)
            _isSales = value
        End Set
    End Property

    Public Shared Function Delete(ByVal userId As Guid, ByVal args As DeleteArgs) As Boolean
        Dim _helper As DeleteHelper = DatabaseHelper.Instance.CheckAllowDelete(userId)
        If _helper.Allowed = False Then
            Return False
        End If
        Dim _result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_UserId", userId)
            command.AddParameter("@d", Date.UtcNow.AddHours(-24))
            command.ExecuteNonQuery("DELETE FROM [Users] WHERE [UserId]=@i_UserId And CreationDate>@d", CommandType.Text, _result)
        End Using
        If _result Then
            _helper.Commit(args)
            DataSyncHelper.RegisterDelete(GetType(TUsers), userId)
        End If
        Return _result
    End Function


    Public Function Insert(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim _result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddID("@i_Id", UserId)
            command.AddParameter("@i_UserName", UserName, 64)
            command.AddParameter("@i_Password", Password, 64)
            command.AddParameter("@i_FirstName", FirstName, 32)
            command.AddParameter("@i_LastName", LastName, 64)
            command.AddParameter("@i_Title", Title, 64)
            command.AddParameter("@i_Profile", Profile, 64)
            command.AddParameter("@i_Phone", Phone, 32)
            command.AddParameter("@i_Mobile", Mobile, 32)
            command.AddParameter("@i_Email", Email, 128)
            command.AddParameterNotNull("@i_UserTeamId", _userTeamId)
            command.AddParameter("@i_ReportsTo", ReportsTo)
            command.AddParameter("@i_IsAdmin", Me.IsAdmin)

            command.AddParameter("@i_IsAutoSubscribe", Me._isAutoSubscribe)
            command.AddParameter("@i_IsSales", Me.IsSales)
            Dim extraName As String
            Dim extraValue As String
            If TOrders.Supported Then
                command.AddParameter("@IsExecutive", _IsExecutive)
                command.AddParameter("@SalesRegionID", _SalesRegionID)
                extraName = ",[IsExecutive],[SalesRegionID]"
                extraValue = ",@IsExecutive,@SalesRegionID"
            Else
                extraName = ""
                extraValue = ""
            End If

            If Supported_TimeZone Then
                command.AddParameter("@IsInactive", IsInactive)
                command.AddParameter("@TimeZoneID", TimeZoneID)
                extraName &= ",IsInactive,TimeZoneID"
                extraValue &= ",@IsInactive,@TimeZoneID"
            End If

            Dim _today As DateTime = Date.UtcNow
            command.AddParameter("@LastEdit", _today)
            command.AddParameter("@Creation", _today)

            command.ExecuteNonQuery("INSERT INTO [Users] ([UserId],[UserName],[Password],[FirstName],[LastName],[Title],[Profile],[Phone],[Mobile],[Email],[ReportsTo],[IsAdmin],[UserTeamId],[IsAutoSubscribe],[IsSales],[LastEditDate],[CreationDate]" & extraName & ") VALUES (@i_Id,@i_UserName,@i_Password,@i_FirstName,@i_LastName,@i_Title,@i_Profile,@i_Phone,@i_Mobile,@i_Email,@i_ReportsTo,@i_IsAdmin,@i_UserTeamId,@i_IsAutoSubscribe,@i_IsSales,@LastEdit,@Creation" & extraValue & " )", Function() Update(parentItem), _result)
        End Using
        If _result Then DataSyncHelper.RegisterInsert(Me, parentItem)
        Return _result
    End Function


    Public Shared Function SelectAll() As ExclusiveDataReader
        Dim _result As Boolean = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Return Command.ExecuteReader("SELECT Users.*, Users_1.[FirstName] + ' ' + Users_1.[LastName] AS ReportsToName FROM Users LEFT OUTER JOIN Users AS Users_1 ON Users.ReportsTo = Users_1.UserId ORDER BY Users.[FirstName]", CommandType.Text, _result)
        End Using
    End Function

    Public Shared Function Exists(ByVal userId As Guid) As Boolean
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@UserId", userId)
            Dim _curId As Object = command.ExecuteScalar("Select UserID From Users Where UserID=@UserID")
            If TypeOf _curId Is Guid AndAlso CType(_curId, Guid) = userId Then
                Return True
            End If
            Return False
        End Using
    End Function

    Public Shared Function SelectAll(ByVal userId As Guid) As ExclusiveDataReader
        Dim _result As Boolean = False
        Using Command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Command.AddParameter("@UserId", userId)
            Dim _profile As Object = Command.ExecuteScalar("SELECT Profile FROM Users WHERE UserId = @UserId", CommandType.Text, _result)
            If _profile Is Nothing Or DBNull.Value.Equals(_profile) Then _profile = ""
            Command.AddParameter("@UserId", userId)

            Select Case _profile.ToString()
                Case "Manager"
                    Return Command.ExecuteReader("SELECT Users.*, Users_1.[FirstName] + ' ' + Users_1.[LastName] AS ReportsToName FROM Users LEFT OUTER JOIN Users AS Users_1 ON Users.ReportsTo = Users_1.UserId WHERE (Users.ReportsTo = @UserId) OR (Users.UserId = @UserId) ORDER BY Users.[FirstName]", CommandType.Text, _result)
                Case "Team"
                    Return Command.ExecuteReader("SELECT Users.*, Users_1.[FirstName] + ' ' + Users_1.[LastName] AS ReportsToName FROM Users LEFT OUTER JOIN Users AS Users_1 ON Users.ReportsTo = Users_1.UserId WHERE (Users.UserId = @UserId) OR (Users.UserTeamId <> '00000000-0000-0000-0000-000000000000' AND Users.UserTeamId IN (SELECT UserTeamId FROM Users WHERE UserId = @UserId)) ORDER BY Users.[FirstName]", CommandType.Text, _result)
                Case "Individual"
                    Return Command.ExecuteReader("SELECT Users.*, Users_1.[FirstName] + ' ' + Users_1.[LastName] AS ReportsToName FROM Users LEFT OUTER JOIN Users AS Users_1 ON Users.ReportsTo = Users_1.UserId WHERE (Users.UserId = @UserId) ORDER BY Users.[FirstName]", CommandType.Text, _result)
                Case Else
                    Return Command.ExecuteReader("SELECT Users.*, Users_1.[FirstName] + ' ' + Users_1.[LastName] AS ReportsToName FROM Users LEFT OUTER JOIN Users AS Users_1 ON Users.ReportsTo = Users_1.UserId ORDER BY Users.[FirstName]", CommandType.Text, _result)
            End Select

        End Using
    End Function


    Public Shared Function SelectOne(ByVal userId As Guid) As ExclusiveDataReader
        Dim _result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@i_UserId", userId)
            Return command.ExecuteReader("SELECT Users.*, Users_1.[FirstName] + ' ' + Users_1.[LastName] AS ReportsToName FROM Users LEFT OUTER JOIN Users AS Users_1 ON Users.ReportsTo = Users_1.UserId WHERE Users.[UserId] = @i_UserId", CommandType.Text, _result)
        End Using
    End Function

    Public Shared Function SelectOne(ByVal userName As String) As ExclusiveDataReader
        Dim _result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@UserName", userName)
            Return command.ExecuteReader("SELECT Users.*, Users_1.[FirstName] + ' ' + Users_1.[LastName] AS ReportsToName FROM Users LEFT OUTER JOIN Users AS Users_1 ON Users.ReportsTo = Users_1.UserId WHERE Users.[UserName] = @UserName", CommandType.Text, _result)
        End Using
    End Function

    Public Function Update(ByVal parentItem As CommonData.IHasAuditInfo) As Boolean
        Dim _result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            command.AddParameter("@i_Id", UserId)
            command.AddParameter("@i_UserName", UserName, 64)
            command.AddParameter("@i_Password", Password, 64)
            command.AddParameter("@i_FirstName", FirstName, 32)
            command.AddParameter("@i_LastName", LastName, 64)
            command.AddParameter("@i_Title", Title, 64)
            command.AddParameter("@i_Profile", Profile, 64)
            command.AddParameter("@i_Phone", Phone, 32)
            command.AddParameter("@i_Mobile", Mobile, 32)
            command.AddParameter("@i_Email", Email, 128)
            command.AddParameterNotNull("@i_UserTeamId", UserTeamId)
            command.AddParameter("@i_ReportsTo", ReportsTo)
            command.AddParameter("@i_IsAdmin", Me.IsAdmin)

            command.AddParameter("@i_IsAutoSubscribe", Me.IsAutoSubscribe)
            command.AddParameter("@i_IsSales", IsSales)
            command.AddTimestamp()
            Dim extra As String
            If TOrders.Supported Then
                command.AddParameter("@IsExecutive", IsExecutive)
                command.AddParameter("@SalesRegionID", SalesRegionID)
                extra = ",IsExecutive=@IsExecutive,SalesRegionID=@SalesRegionID"
            Else
                extra = ""
            End If
            If Supported_TimeZone Then
                command.AddParameter("@IsInactive", IsInactive)
                command.AddParameter("@TimeZoneID", TimeZoneID)
                extra &= ",IsInactive=@IsInactive,TimeZoneID=@TimeZoneID"
            End If

            command.ExecuteNonQuery("UPDATE [Users] SET [UserName]=@i_UserName,[Password]=@i_Password,[FirstName]=@i_FirstName,[LastName]=@i_LastName,[Title]=@i_Title,[Profile]=@i_Profile,[Phone]=@i_Phone,[Mobile]=@i_Mobile,[Email]=@i_Email,[ReportsTo]=@i_ReportsTo,[IsAdmin]=@i_IsAdmin,[UserTeamId]=@i_UserTeamId,[IsAutoSubscribe]=@i_IsAutoSubscribe,[IsSales]=@i_IsSales,[LastEditDate]=@LastEditDate" & extra & " WHERE [UserId] = @i_Id", CommandType.Text, _result)
        End Using
        If _result Then DataSyncHelper.RegisterUpdate(Me, parentItem)
        Return _result
    End Function

    Private Shared Function GetAnyNameSql(ByVal tableName As String, ByVal parName As String) As String
        Return String.Format("({0}.UserName = {1} OR {0}.Email={1} OR ({0}.[FirstName] + ' ' + {0}.[LastName])={1})", tableName, parName)
    End Function


    Public Shared Function FindUsersByAnyName(ByVal name As String) As ExclusiveDataReader
        Dim _result As ExclusiveDataReader
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim sql As String = "SELECT Users.*, Users_1.[FirstName] + ' ' + Users_1.[LastName] AS ReportsToName FROM Users LEFT OUTER JOIN Users AS Users_1 ON Users.ReportsTo = Users_1.UserId WHERE " & GetAnyNameSql("Users", "@i_name")
            command.AddParameter("@i_name", name)
            _result = command.ExecuteReader(sql)
        End Using
        Return _result

    End Function

    Public Shared Function FindUsers(ByVal userName As String, ByVal firstName As String, ByVal lastName As String, ByVal title As String, ByVal profile As String, ByVal phone As String, ByVal mobile As String, ByVal email As String, ByVal reportsTo As String, ByVal isAdmin As Boolean) As ExclusiveDataReader

        Dim _result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim sql As String = String.Empty
            If String.IsNullOrEmpty(reportsTo) Then
                sql = "SELECT Users.*, Users_1.[FirstName] + ' ' + Users_1.[LastName] AS ReportsToName FROM Users LEFT OUTER JOIN Users AS Users_1 ON Users.ReportsTo = Users_1.UserId WHERE (Users.UserName LIKE @i_UserName) AND (Users.FirstName LIKE @i_FirstName) AND (Users.LastName LIKE @i_LastName) AND (Users.Title LIKE @i_Title) AND (Users.Profile LIKE @i_Profile) AND(Users.Phone LIKE @i_Phone) AND (Users.Mobile LIKE @i_Mobile) AND (Users.Email LIKE @i_Email) AND (Users.IsAdmin LIKE @i_IsAdmin)"
            Else
                sql = "SELECT Users.*, Users_1.[FirstName] + ' ' + Users_1.[LastName] AS ReportsToName FROM Users LEFT OUTER JOIN Users AS Users_1 ON Users.ReportsTo = Users_1.UserId WHERE (Users.UserName LIKE @i_UserName) AND (Users.FirstName LIKE @i_FirstName) AND (Users.LastName LIKE @i_LastName) AND (Users.Title LIKE @i_Title) AND (Users.Profile LIKE @i_Profile) AND(Users.Phone LIKE @i_Phone) AND (Users.Mobile LIKE @i_Mobile) AND (Users.Email LIKE @i_Email) AND (Users.IsAdmin LIKE @i_IsAdmin) AND ((Users_1.FirstName LIKE @i_ReportsTo) OR (Users_1.LastName LIKE @i_ReportsTo1))"
            End If
            command.AddParameter("@i_UserName", userName.Replace(" ", "%") + "%")
            command.AddParameter("@i_FirstName", firstName.Replace(" ", "%") + "%")
            command.AddParameter("@i_LastName", lastName.Replace(" ", "%") + "%")

            command.AddParameter("@i_Title", title.Replace(" ", "%") + "%")
            command.AddParameter("@i_Profile", profile.Replace(" ", "%") + "%")
            command.AddParameter("@i_Phone", phone.Replace(" ", "%") + "%")
            command.AddParameter("@i_Mobile", mobile.Replace(" ", "%") + "%")
            command.AddParameter("@i_Email", email.Replace(" ", "%") + "%")

            command.AddParameter("@i_IsAdmin", isAdmin)
            command.AddParameter("@i_ReportsTo", reportsTo.Replace(" ", "%") + "%")
            command.AddParameter("@i_ReportsTo1", reportsTo.Replace(" ", "%") + "%")
            Return command.ExecuteReader(sql, CommandType.Text, _result)
        End Using
    End Function

    Public Shared Function FindUsers(ByVal firstName As String, ByVal lastName As String, ByVal reportsTo As String) As ExclusiveDataReader
        Dim _result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            Dim sql As String = String.Empty
            If String.IsNullOrEmpty(reportsTo) Then
                sql = "SELECT Users.*, Users_1.[FirstName] + ' ' + Users_1.[LastName] AS ReportsToName FROM Users LEFT OUTER JOIN Users AS Users_1 ON Users.ReportsTo = Users_1.UserId WHERE (Users.FirstName LIKE @i_FirstName) AND (Users.LastName LIKE @i_LastName)"
            Else
                sql = "SELECT Users.*, Users_1.[FirstName] + ' ' + Users_1.[LastName] AS ReportsToName FROM Users LEFT OUTER JOIN Users AS Users_1 ON Users.ReportsTo = Users_1.UserId WHERE (Users.FirstName LIKE @i_FirstName) AND (Users.LastName LIKE @i_LastName) AND ((Users_1.FirstName LIKE @i_ReportsTo) OR (Users_1.LastName LIKE @i_ReportsTo1))"
            End If
            command.AddParameter("@i_FirstName", firstName.Replace(" ", "%") + "%")
            command.AddParameter("@i_LastName", lastName.Replace(" ", "%") + "%")
            command.AddParameter("@i_ReportsTo", reportsTo.Replace(" ", "%") + "%")
            command.AddParameter("@i_ReportsTo1", reportsTo.Replace(" ", "%") + "%")
            Return command.ExecuteReader(sql, CommandType.Text, _result)
        End Using
    End Function


    Public Shared Function IsExistUser(ByVal userName As String, ByVal anyName As Boolean, ByVal excludeId As Guid) As Boolean
        Dim _result As Boolean = False
        Using command As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            command.AddParameter("@i_UserName", userName)
            Dim sql As String
            If anyName Then
                sql = GetAnyNameSql("Users", "@i_UserName")
            Else
                sql = "UserName = @i_UserName"
            End If
            If excludeId <> Guid.Empty Then
                DatabaseHelper.AddWhereAnd(sql, "UserId<>@ExcludeUserId")
                command.AddParameter("@ExcludeUserId", excludeId)
            End If
            Dim _countUsers As Integer = CInt(command.ExecuteScalar("SELECT COUNT(*) AS Expr1 FROM Users WHERE " & sql, CommandType.Text, _result))
            If _countUsers > 0 Then
                Return True
            End If
            Return False
        End Using
    End Function

    Private ReadOnly Property Id() As Guid Implements IHasId.Id
        Get
            Return UserId
        End Get
    End Property


End Class
