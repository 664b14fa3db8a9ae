Imports System.IO
Imports WellaBex.BusinessLayer
Imports WellaBex.Integration.Outlook
Imports Xunit

''' <summary>
''' Tools > Outlook Sync in the program: ContactManagerSyncLogic2 syncs the local database with Outlook through the
''' Outlook worker that the manager process serves (here in this process, on the Outlook stand-in's store).
''' </summary>
<Collection("Local database")>
Public Class OutlookSyncTests
    Private ReadOnly db As LocalDatabase

    Public Sub New(ByVal db As LocalDatabase)
        Me.db = db
    End Sub

    <Fact>
    Public Sub OutlookContactComesIn_AndTheProgramsContactAndTaskGoOut()
        Dim store As String = Path.Combine(Path.GetTempPath(), "WellaBexOutlookSync", Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("OUTLOOK_STANDIN_STORE", store)
        Try
            Dim outlook As Object = New Microsoft.Office.Interop.Outlook.Application()
            Dim made As Object = outlook.CreateItem(2)
            made.FirstName = "Charles"
            made.LastName = "Babbage"
            made.FullName = "Charles Babbage"
            made.Email1Address = "charles@example.com"
            made.Save()
            Dim task As Task = Task.NewTask()
            task.Name = "Send the quote"
            task.StartDate = Date.Today.AddDays(1)
            task.DueDate = Date.Today.AddDays(2)
            task.AssignedToId = LocalDatabase.AdminId
            task.Save()
            ' A contact made in the program with its "Sync with Outlook" box ticked (the contact form's cbOLSync).
            Dim account As Account = Account.NewAccount()
            account.CoreName = "Analytical Engines"
            account.SaveObject()
            Dim contact As Contact = Contact.NewContactByAccountID(account.AccountId)
            contact.FirstName = "Ada"
            contact.LastName = "Lovelace"
            contact.Email = "ada@example.com"
            contact.SyncToOutlookLocal = True
            contact.SaveObject()

            ' The form's defaults, with new contacts taken from Outlook.
            Using logic = ContactManagerSyncLogic2.CreateNew()
                logic.SyncContactsEx(New OutlookWorker(), True, True, True, True, True, True, False, False, False,
                                     False, True, True, False, False, True, True, True, True, False, False, True, False, Nothing)
            End Using

            Assert.Contains(Contacts.GetContacts(Nothing, Nothing, WellaBex.DataLayer.FillRecordParameters.Full).Cast(Of Contact)(),
                            Function(c) c.Email = "charles@example.com" AndAlso c.LastName = "Babbage")
            Dim outlookTasks As Object = outlook.Session.GetDefaultFolder(13).Items
            Dim subjects As New List(Of String)
            For Each item As Object In outlookTasks
                subjects.Add(CStr(item.Subject))
            Next
            Assert.Contains(subjects, Function(s) s.StartsWith("Send the quote"))
            Dim emails As New List(Of String)
            For Each item As Object In outlook.Session.GetDefaultFolder(10).Items
                emails.Add(CStr(item.Email1Address))
            Next
            Assert.Contains("ada@example.com", emails)
        Finally
            Environment.SetEnvironmentVariable("OUTLOOK_STANDIN_STORE", Nothing)
        End Try
    End Sub
End Class
