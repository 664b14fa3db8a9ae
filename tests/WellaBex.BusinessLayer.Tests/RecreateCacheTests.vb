Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>
''' Preferences > Recreate Cache: the accounts and contacts views are made again, and after the
''' next log-on's views the folders' grids read them.
''' </summary>
<Collection("Local database")>
Public Class RecreateCacheTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub RecreateCache_LeavesViewsTheAccountsAndContactsGridsRead()
        Dim account As Account = Account.NewAccount()
        account.CoreName = "Litware " & Guid.NewGuid().ToString("N").Substring(0, 8)
        account.SaveObject()
        Dim contact As Contact = Contact.NewContactByAccountID(account.AccountId)
        contact.FirstName = "Ada"
        contact.LastName = "Lovelace"
        contact.SaveObject()

        AccountsSnapshotHelper.Recreate(New ObjectTypeMask With {.Accounts = True, .Contacts = True})
        ' The next log-on makes the user's views again (FullUpdate's extension-table step).
        ConnectionManager.EnsureBusinessSnapshots(RefreshMode.Full)

        Using grid = Linq.ClarityGridDataContext.CreateWrapped()
            Assert.Contains(grid.WrapAccounts().AsEnumerable(), Function(a) a.AccountId = account.AccountId)
            Dim row As Linq.ContactsView = grid.WrapContacts().AsEnumerable().Single(Function(c) c.ContactId = contact.ContactId)
            Assert.Equal(account.CoreName, row.AccountName)
        End Using
    End Sub
End Class
