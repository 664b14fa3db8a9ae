Imports System.IO
Imports WellaBex.BusinessLayer
Imports WellaBex.Integration.Outlook
Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts
Imports WellaBex.Integration.Outlook.OutlookSync.ServiceContracts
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

    <Fact>
    Public Sub CachingFailsWhileOutlookIsStillAsked_TheRunReportsTheCachingError()
        Using logic = ContactManagerSyncLogic2.CreateNew()
            ' Caching the program's contacts fails at once (here its progress report does), while Outlook still answers.
            AddHandler logic.ProgressReported, Sub(sender, e)
                                                   If CStr(e.State) = "Caching Clarity contacts" Then Throw New ApplicationException("caching failed")
                                               End Sub
            Dim failure = Record.Exception(Sub() logic.SyncContactsEx(New SlowMailSystem(), True, True, True, True, True, True, False, False,
                                                                      False, False, True, True, False, False, True, True, True, True,
                                                                      False, False, True, False, Nothing))

            Assert.Equal("caching failed", failure.Message)
        End Using
    End Sub

    ''' <summary>A mail system that takes two seconds over its first question (the version) and has no items.</summary>
    Private NotInheritable Class SlowMailSystem
        Implements IOutlookSyncWorker

        Public Function OutlookSyncVersionInfo() As OutlookSyncVersionInfo Implements IOutlookSyncWorker.OutlookSyncVersionInfo
            Threading.Thread.Sleep(2000)
            Return New OutlookSyncVersionInfo()
        End Function

        Public Function GetItems(ctx As OutlookSyncContextInfo, useCache As Boolean, requestContacts As RequestObjectInfo, requestTasks As RequestObjectInfo,
                                 requestAppointments As RequestObjectInfo) As OutlookItems Implements IOutlookSyncWorker.GetItems
            Return New OutlookItems()
        End Function

        Public Sub DisposeOutlookItemsCache() Implements IOutlookSyncWorker.DisposeOutlookItemsCache
        End Sub

        Public Sub GetItemsPrepare(ctx As OutlookSyncContextInfo, useCache As Boolean, requestContacts As RequestObjectInfo, requestTasks As RequestObjectInfo,
                                   requestAppointments As RequestObjectInfo) Implements IOutlookSyncWorker.GetItemsPrepare
            Throw New NotSupportedException()
        End Sub

        Public Function GetItemsPick() As OutlookItems Implements IOutlookSyncWorker.GetItemsPick
            Throw New NotSupportedException()
        End Function

        Public Function UpdateItems(ByRef responseTasks As ObjectResponseInfo, ByRef responseAppointments As ObjectResponseInfo, ctx As OutlookSyncContextInfo,
                                    useCache As Boolean, contacts As ObjectInfoUpdate, tasks As ObjectInfoUpdate, appointments As ObjectInfoUpdate,
                                    updateContacts As OutlookContactInfo(), updateTasks As OutlookTaskInfo(),
                                    updateAppointments As OutlookAppointmentInfo()) As ObjectResponseInfo Implements IOutlookSyncWorker.UpdateItems
            Throw New NotSupportedException()
        End Function

        Public Sub CleanDeleteInfo(ctx As OutlookSyncContextInfo, contacts As Guid(), tasks As Guid(), appointments As Guid()) Implements IOutlookSyncWorker.CleanDeleteInfo
            Throw New NotSupportedException()
        End Sub
    End Class
End Class
