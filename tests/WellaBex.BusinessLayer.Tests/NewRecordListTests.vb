Imports WellaBex.BusinessLayer
Imports Xunit

''' <summary>
''' A new record's tabs (File > New Account): its child lists load though no grid has shown the record, so the data
''' form's tabs show them, empty, in place of their "..loading.." rows.
''' </summary>
<Collection("Local database")>
Public Class NewRecordListTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub NewAccount_ContactsAndOpportunities_LoadAsEmptyLists()
        Dim account As Account = Account.NewAccount()
        Dim deadline As Date = Date.Now.AddSeconds(20)
        While (account.ContactsAsync Is Contacts.Loading OrElse account.OpportunitiesAsync Is Opportunities.Loading) AndAlso Date.Now < deadline
            ' The loads run on the background worker, which the message loop's timer wakes.
            System.Windows.Forms.Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While

        Assert.Empty(account.ContactsAsync)
        Assert.Empty(account.OpportunitiesAsync)
    End Sub
End Class
