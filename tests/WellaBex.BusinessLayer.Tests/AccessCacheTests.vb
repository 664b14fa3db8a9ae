Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData
Imports WellaBex.DataLayer
Imports Xunit

''' <summary>
''' The Accounts folder of a user without access to all: the folder rebuilds his access cache (script.sql's stored
''' procedure RebuildAccessCache, run by the SQL Server stand-in), then its grid reads his own view of the accounts.
''' </summary>
<Collection("Local database")>
Public Class AccessCacheTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    Private Shared Function AddUser(ByVal profile As String, ByVal team As Guid?, ByVal reportsTo As Guid?) As Guid
        Dim id As Guid = Guid.NewGuid()
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(True)
            cmd.AddParameter("@id", id)
            cmd.AddParameter("@name", "u" & id.ToString("N").Substring(0, 8))
            cmd.AddParameter("@profile", profile)
            cmd.AddParameter("@team", If(team, CType(DBNull.Value, Object)))
            cmd.AddParameter("@reportsTo", If(reportsTo, CType(DBNull.Value, Object)))
            cmd.ExecuteNonQuery("INSERT INTO [Users] ([UserId],[UserName],[Profile],[UserTeamId],[ReportsTo],[IsInactive],[LastEditDate],[CreationDate]) VALUES (@id,@name,@profile,@team,@reportsTo,0,GETDATE(),GETDATE())")
        End Using
        Return id
    End Function

    Private Shared Function AddAccount(ByVal owner As Guid) As Account
        Dim account As Account = Account.NewAccount()
        account.CoreName = "Co " & Guid.NewGuid().ToString("N").Substring(0, 8)
        account.OwnerId = owner
        account.SaveObject()
        Return account
    End Function

    ''' <summary>The accounts the Accounts folder shows the user.</summary>
    Private Shared Function FolderAccounts(ByVal user As Guid) As HashSet(Of Guid)
        ConnectionManager.UserId = user
        ConnectionManager.ClearCacheObjects()
        ' his own views, as his log-on's full update makes them, then the folder's rebind
        ConnectionManager.EnsureBusinessSnapshots(RefreshMode.Full)
        ConnectionManager.RebuildAccessCache(ObjectTypeID.AccountID, False)
        Using grid = Linq.ClarityGridDataContext.CreateWrapped()
            Return New HashSet(Of Guid)(grid.WrapAccounts().AsEnumerable().Select(Function(a) a.AccountId))
        End Using
    End Function

    <Fact>
    Public Sub AccountsFolder_ShowsIndividualTeamAndManagerTheAccountsOfTheUsersTheySee()
        Dim team As Guid = Guid.NewGuid()
        Dim max As Guid = AddUser("Manager", Nothing, Nothing)
        Dim ivy As Guid = AddUser("Individual", team, max)
        Dim tom As Guid = AddUser("Team", team, Nothing)
        Dim zed As Guid = AddUser("Individual", Nothing, ivy)
        Dim adminCo As Account = AddAccount(LocalDatabase.AdminId)
        Dim ivyCo As Account = AddAccount(ivy)
        Dim tomCo As Account = AddAccount(tom)
        Dim zedCo As Account = AddAccount(zed)
        Try
            Dim seen As HashSet(Of Guid) = FolderAccounts(ivy)
            Assert.Contains(ivyCo.AccountId, seen)
            Assert.DoesNotContain(adminCo.AccountId, seen)
            Assert.DoesNotContain(tomCo.AccountId, seen)

            seen = FolderAccounts(tom)
            Assert.Contains(tomCo.AccountId, seen)
            Assert.Contains(ivyCo.AccountId, seen)
            Assert.DoesNotContain(zedCo.AccountId, seen)

            ' down the ReportsTo chain: ivy reports to max, zed to ivy
            seen = FolderAccounts(max)
            Assert.Contains(ivyCo.AccountId, seen)
            Assert.Contains(zedCo.AccountId, seen)
            Assert.DoesNotContain(tomCo.AccountId, seen)
            Assert.DoesNotContain(adminCo.AccountId, seen)
        Finally
            ConnectionManager.UserId = LocalDatabase.AdminId
            ConnectionManager.ClearCacheObjects()
            ConnectionManager.EnsureBusinessSnapshots(RefreshMode.Full)
        End Try
    End Sub
End Class
