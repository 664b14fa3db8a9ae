Imports System.Data.SqlClient
Imports WellaBex.BusinessLayer
Imports WellaBex.DataLayer
Imports Xunit

''' <summary>
''' The local database on the SQL Server stand-in as the connection manager sees it.
''' </summary>
<Collection("Local database")>
Public Class ConnectionTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub ConnectionManager_AcceptsTheCreatedDatabase_AtVersion59()
        Dim version As Integer
        Assert.True(ConnectionManager.IsConnection(True))
        Assert.True(ConnectionManager.CheckClientDatabaseVersion(ConnectionManager.GetLocalConnectionStringStatic(False), version))
        Assert.Equal(ConnectionManager.CurrentDatabaseVersion, version)
        Assert.IsType(Of SqlExpressAttachedDbFactory)(ConnectionManager.DbFactory)
    End Sub
End Class

''' <summary>
''' Accounts and their contacts saved through the business objects and read back by the lists the
''' program shows.
''' </summary>
<Collection("Local database")>
Public Class AccountDataTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    Private Shared Function SaveNewAccount(ByVal name As String) As Account
        Dim account As Account = Account.NewAccount()
        account.CoreName = name
        account.CompanyPhone = "+1 555 0100"
        account.Website = "www.example.com"
        account.SaveObject()
        Return account
    End Function

    <Fact>
    Public Sub SavedAccount_IsReadBackByTheAccountListAndByItsId()
        Dim saved As Account = SaveNewAccount("Northwind " & Guid.NewGuid().ToString("N").Substring(0, 8))

        Assert.False(saved.IsNew)
        Assert.False(saved.IsDirty)
        Dim info As AccountInfo = Csla.DataPortal.Fetch(Of AccountList)(Nothing).GetAccountInfoById(saved.AccountId)
        Assert.NotNull(info)
        Assert.Equal(saved.CoreName, info.CoreName)
        Assert.Equal(LocalDatabase.AdminId, info.OwnerId)
        Dim read As Account = Account.GetAccount(saved.AccountId)
        Assert.Equal(saved.Name, read.Name)
        Assert.Equal("+1 555 0100", read.CompanyPhone)
        ' The accounts folder's grid reads the user's accounts view, made at log-on, through the wrapped grid context.
        ConnectionManager.EnsureBusinessSnapshots(RefreshMode.Full)
        Using grid = Linq.ClarityGridDataContext.CreateWrapped()
            Dim row As Linq.AccountsView = grid.WrapAccounts().AsEnumerable().Single(Function(a) a.AccountId = saved.AccountId)
            Assert.Equal(saved.CoreName, row.CoreName)
        End Using
        Assert.Equal("www.example.com", read.Website)
        Assert.Contains(Accounts.GetAccounts(), Function(a) a.AccountId = saved.AccountId)
    End Sub

    <Fact>
    Public Sub ContactSavedUnderAnAccount_IsAmongTheAccountsContacts()
        Dim account As Account = SaveNewAccount("Contoso " & Guid.NewGuid().ToString("N").Substring(0, 8))
        Dim contact As Contact = Contact.NewContactByAccountID(account.AccountId)
        contact.FirstName = "Grace"
        contact.LastName = "Hopper"
        contact.Email = "grace@example.com"
        contact.SaveObject()

        Dim read As Account = Account.GetAccount(account.AccountId)
        Dim found As Contact = Assert.Single(read.Contacts.Cast(Of Contact)())
        Assert.Equal(contact.ContactId, found.ContactId)
        Assert.Equal("Hopper", found.LastName)
        Assert.Equal("grace@example.com", found.Email)
    End Sub

    <Fact>
    Public Sub UpdatedAndDeletedAccount_AreSeenOnTheNextRead()
        Dim account As Account = SaveNewAccount("Fabrikam " & Guid.NewGuid().ToString("N").Substring(0, 8))
        Dim edited As Account = Account.GetAccount(account.AccountId)
        edited.Website = "www.fabrikam.example"
        edited.SaveObject()
        Assert.Equal("www.fabrikam.example", Account.GetAccount(account.AccountId).Website)

        ' A delete nobody confirmed is refused; the grid asks the user, then authorizes it.
        Account.DeleteAccount(account.AccountId)
        Assert.NotNull(Account.GetAccount(account.AccountId))
        ConnectionManager.AuthorizeDelete(account.AccountId, "Delete the selected account?")
        Account.DeleteAccount(account.AccountId)

        Assert.Null(Account.GetAccount(account.AccountId))
        Assert.Null(Csla.DataPortal.Fetch(Of AccountList)(Nothing).GetAccountInfoById(account.AccountId))
    End Sub
End Class

''' <summary>
''' Errors of the database engine as the code meets them: a SqlException with SQL Server's number,
''' read by the engine factory's exception handler (IDbExceptionHandler of the SQL Server factory).
''' </summary>
<Collection("Local database")>
Public Class DatabaseErrorTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    Private Shared ReadOnly Property Handler As IDbExceptionHandler
        Get
            Return ConnectionManager.DbFactory
        End Get
    End Property

    <Fact>
    Public Sub InsertOfAnAccountThatIsStored_IsTakenAsAnInsertError_AndUpdatesTheRow()
        Dim stored As Account = Account.NewAccount()
        stored.CoreName = "Wingtip " & Guid.NewGuid().ToString("N").Substring(0, 8)
        stored.SaveObject()

        ' A second new object with the same id: its INSERT hits the primary key.
        Dim again As Account = Account.NewStub(stored.AccountId)
        again.CoreName = stored.CoreName & " Renamed"
        again.SaveObject()

        Assert.Equal(stored.CoreName & " Renamed", Account.GetAccount(stored.AccountId).CoreName)
        Dim ex = Assert.Throws(Of NotifyUserException)(Sub() ConnectionManager.ExecuteConsoleSql("INSERT INTO [Version] ([Version]) VALUES (59)"))
        Dim sqlError = Assert.IsType(Of SqlException)(ex.InnerException)
        Assert.Equal(2627, sqlError.Number)
        Assert.True(Handler.IsExceptionInsert(sqlError))
    End Sub

    <Fact>
    Public Sub MissingRequiredColumn_IsASqlErrorThatIsNoInsertError_AndHasNoKnownMessage()
        Dim ex = Assert.Throws(Of NotifyUserException)(Sub() ConnectionManager.ExecuteConsoleSql("INSERT INTO [Accounts] ([Name]) VALUES ('No id')"))

        Dim sqlError = Assert.IsType(Of SqlException)(ex.InnerException)
        Assert.Equal(515, sqlError.Number)
        Assert.Contains("AccountId", sqlError.Message, StringComparison.OrdinalIgnoreCase)
        Assert.False(Handler.IsExceptionInsert(sqlError))
        ' The SQL Server factory knows no friendlier text, so the program shows the engine's message.
        Assert.Null(Handler.GetWellKnownExceptionMessage(sqlError))
        Assert.StartsWith(sqlError.Message, ex.Message)
    End Sub
End Class
