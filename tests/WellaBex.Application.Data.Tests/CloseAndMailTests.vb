Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports WellaBex.Application
Imports WellaBex.BusinessLayer
Imports WellaBex.DataLayer
Imports Xunit

''' <summary>
''' Closing the main window with Sync On Close, the audit search's details box, and the message file of a mail
''' recorded as an activity: over the same local database and UI thread as the data forms.
''' </summary>
Partial Public Class DataFormTests

    <Fact>
    Public Sub MainWindowClosing_WithSyncOnClose_SynchronizesFirst()
        ' The synchronization records its outcome in the local database when it ends (its window closes itself here).
        Dim before As DateTime? = WellaBex.LocalDb.LocalDatabase.Current.LastDateSuccessfulSync
        Dim notifications = GCF.NotificationService
        Dim foreground = Csla.ApplicationContext.GetForegroundContext
        Settings.SyncOnClose = True
        Try
            ShowDialogWithSteps(
                Function() New Form(),
                Sub(host)
                    Using main As New MainForm()
                        GetType(Form).GetMethod("OnClosing", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(main, {New CancelEventArgs()})
                    End Using
                End Sub)
        Finally
            Settings.SyncOnClose = False
            WellaBexApp.IsShuttingDown = False
            GCF.NotificationService = notifications
            Csla.ApplicationContext.GetForegroundContext = foreground
        End Try

        Assert.NotEqual(before, WellaBex.LocalDb.LocalDatabase.Current.LastDateSuccessfulSync)
    End Sub

    <Fact>
    Public Sub AuditSearch_FoundRecord_ShowsItsTextInTheDetails()
        Dim details As String = Nothing
        ShowDialogWithSteps(
            Function() New AuditSearchForm(),
            Sub(form)
                ' The server's records in the results grid, its first row selected.
                Dim results As Control = Member(Of Control)(form, "AuditDataTabPageControl")
                Member(Of Janus.Windows.GridEX.GridEX)(results, "GridEX").DataSource =
                    New Wcf.ServiceContracts.AuditObjectData() {New Wcf.ServiceContracts.AuditObjectData With {.Data = "Insert Accounts; Name=Contoso"}}
            End Sub,
            Sub(form) details = Member(Of Control)(form, "txtCurrent").Text)

        Assert.Equal("Insert Accounts; Name=Contoso", details)
    End Sub

    <Fact>
    Public Sub EmailSettings_NewMassEmailThreshold_IsSavedOnOk()
        Dim stored As New SmtpMailInfo With {.Mode = SmtpMode.Outlook, .UseMassEmailCount = 10}
        stored.Save()
        Dim result As DialogResult = ShowDialogWithSteps(
            Function() CType(Activator.CreateInstance(GetType(MainForm).Assembly.GetType("WellaBex.Application.frmEmailConfig", True), True), Form),
            Sub(form)
                Member(Of NumericUpDown)(form, "numMinMassEmails").Value = 25
                Member(Of Button)(form, "btnOk").PerformClick()
            End Sub)

        Assert.Equal(DialogResult.OK, result)
        Assert.Equal(25, SmtpMailInfo.Load().UseMassEmailCount)
    End Sub

    <Fact>
    Public Sub EmailedContact_MessageSavedAsAttachment_IsBufferedBeforeItsFolderGoes()
        Dim account As Account = Account.NewAccount()
        account.CoreName = "Mailed " & Guid.NewGuid().ToString("N").Substring(0, 8)
        account.SaveObject()
        Dim contact As Contact = Contact.NewContactByAccountID(account.AccountId)
        contact.FirstName = "Eve"
        contact.LastName = "Mail"
        contact.SaveObject()
        Dim subject As String = "Offer " & Guid.NewGuid().ToString("N")
        ' Outlook's copy of the sent mail, in a folder of its own that the recording deletes.
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        Dim message As String = Path.Combine(folder, "email.msg")
        File.WriteAllText(message, "<message/>")
        Dim data As New EmailContactsModule With {.Subject = subject}
        data.AllToFile.Add(New EmailContactsModule.EmailFileData With {.ContactID = contact.ContactId,
                                                                       .Data = New Integration.Outlook.OutlookSync.DataContracts.EmailContact()})
        Dim processType As Type = GetType(MainForm).Assembly.GetType("WellaBex.Application.SendMailProcessData+SendSmtpProcessData", True)
        Dim process As Object = Activator.CreateInstance(processType, True)
        process.Data = data
        process.RecordActivityMode = RecordActivityMode.RecordOnly Or RecordActivityMode.MhtArchive

        ShowDialogWithSteps(
            Function() New Form(),
            Sub(host)
                process.CB = host
                processType.GetMethod("ReportProgress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(process,
                    {0, New Integration.Outlook.OutlookSync.DataContracts.SendEmailResponse With {.Ok = True, .Date = DateTime.Now, .MessagePath = message}})
            End Sub)

        Dim attachmentId As Guid
        Dim fileName As String
        Using cmd As CommandHelper = DatabaseHelper.Instance.CreateCommand(False)
            cmd.AddParameter("@subject", subject)
            Const attachment As String = " FROM [ObjectAttachments] a JOIN [Activities] t ON a.[SourceObjectID] = t.[ActivityId] WHERE t.[Description] = @subject"
            attachmentId = CType(cmd.ExecuteScalar("SELECT a.[AttachmentID]" & attachment), Guid)
            fileName = CStr(cmd.ExecuteScalar("SELECT a.[FileName]" & attachment))
        End Using
        Assert.Equal("email.msg", fileName)
        Assert.False(Directory.Exists(folder))
        Assert.Single(Directory.GetFiles(AttachmentsHelper.GetTempFolder(), attachmentId.ToString() & "_*.csat"))
    End Sub

    <Fact>
    Public Sub EmailContacts_InitWithContactDataOnly_ShowsItsAddressAsRecipient()
        Dim recipients As String = Nothing
        ShowDialogWithSteps(
            Function() New Form(),
            Sub(host)
                Using controller As New EmailContactsController()
                    ' A sale's contact, as the e-mail link of a sale hands it over: contact data, not a contact.
                    controller.Init({New ContactData With {.Email = "eve@example.com", .CompanyName = "Contoso"}})
                    Dim form As Object = GetType(EmailContactsController).GetField("_dataForm", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(controller)
                    recipients = Member(Of Control)(form, "txtRecipients").Text
                End Using
            End Sub)

        Assert.Contains("<eve@example.com>", recipients)
    End Sub

    <Fact>
    Public Sub LockedTemplate_ImageLinkingALocalFile_KeepsPointingAtTheFile()
        Dim picture As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".png")
        File.WriteAllBytes(picture, New Byte() {137, 80, 78, 71})
        Dim html As String = "<p><img src=""" & picture & """></p>"

        Dim images As WellaBex.CommonData.ImageData() = HtmlDevXRichEditor.ParseImageData(html)

        Assert.Equal(picture, Assert.Single(images).FilePath)
        Assert.Contains("src=""" & EmailContactsModule.FormatFileUri(picture) & """", html)
    End Sub
End Class
