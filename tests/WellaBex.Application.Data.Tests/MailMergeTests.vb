Imports System.IO
Imports System.IO.Compression
Imports WellaBex.BusinessLayer
Imports WellaBex.LegacyCOM
Imports Xunit

''' <summary>
''' Mail Merge and Print Labels of the Contacts and Leads grids (MailMerge, driving Word through
''' CreateObject("Word.Application"): here the Word stand-in beside the program, which saves merged documents in
''' WORD_STANDIN_FOLDER).
''' </summary>
<Collection("Local database")>
Public Class MailMergeTests
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "WordStandIn" & Guid.NewGuid().ToString("N").Substring(0, 8))

    Public Sub New(ByVal db As LocalDatabase)
        Environment.SetEnvironmentVariable("WORD_STANDIN_FOLDER", folder)
    End Sub

    Private Shared Function NewContact(ByVal first As String, ByVal last As String, ByVal street As String, ByVal city As String) As Contact
        Dim contact As Contact = Contact.NewContactByAccountID(Account.NewAccount().AccountId)
        contact.FirstName = first
        contact.LastName = last
        contact.Address1 = street
        contact.City = city
        Return contact
    End Function

    ''' <summary>The text of a .docx part.</summary>
    Private Shared Function ReadPart(ByVal docx As String, ByVal part As String) As String
        Using zip As ZipArchive = ZipFile.OpenRead(docx), reader As New StreamReader(zip.GetEntry(part).Open())
            Return reader.ReadToEnd()
        End Using
    End Function

    <Fact>
    Public Sub PrintLabels_WithoutATemplate_MergesEachContactsNameAndAddressIntoOneDocument()
        Dim contacts As New List(Of IContactInfo) From {
            NewContact("Ada", "Lovelace", "12 Analytical Row", "London"), NewContact("Alan", "Turing", "3 Bletchley Lane", "Milton")}

        Call New MailMerge().PrintLabels(contacts, New MailMergeArguments())

        Dim merged As String = ReadPart(Assert.Single(Directory.GetFiles(folder, "Labels*.docx")), "word/document.xml")
        For Each text As String In {"Ada Lovelace", "12 Analytical Row", "London", "Alan Turing", "3 Bletchley Lane", "Milton"}
            Assert.Contains(text, merged)
        Next
    End Sub

    <Fact>
    Public Sub NewMailMergeTemplate_IsSavedBoundToTheContactsDataFile()
        Dim template As String = Path.Combine(folder, "Letter.docx")
        Dim merge As New MailMerge()
        merge.Init(Nothing, {NewContact("Grace", "Hopper", "1 Harbor Way", "Arlington")}, Nothing)

        merge.CreateAndOpenNewMailMergeTemplate(New MailMergeArguments With {.FileName = template})

        Dim settings As String = ReadPart(template, "word/settings.xml")
        Assert.Contains("formLetters", settings)
        Dim dataFile As String = Path.Combine(Path.GetTempPath(), "WellaBex", "MailMergeData.csv")
        Assert.Contains(dataFile, settings)
        Assert.Contains("Grace", File.ReadAllText(dataFile))
    End Sub

    ''' <summary>The rows a grid has selected, as a view hands them to its commands.</summary>
    Private Class SelectedRows
        Inherits WellaBex.Application.ContentViewControl
        Public Rows As Object()
        Public Overrides ReadOnly Property SelectedItems As Object()
            Get
                Return Rows
            End Get
        End Property
    End Class

    <Fact>
    Public Sub ActivitiesGrid_ContactsOfTheSelectedRows_TakeEachContactOnce()
        Dim contact As Contact = Contact.NewContact()
        contact.LastName = "Merge " & Guid.NewGuid().ToString("N").Substring(0, 8)
        contact.SaveObject()
        Dim task As Task = Task.NewTask()
        task.ContactId = contact.Id
        Dim taken As Contact() = Nothing

        ' The contacts that Email Contacts and Mail Merge Contacts of the activities grid act on.
        DataFormTests.EnsureUiThread()
        DataFormTests.uiThread.Invoke(New Action(
            Sub()
                Using rows As New SelectedRows With {.Rows = {task}}
                    Dim helperType As Type = GetType(WellaBex.Application.ContentViewControl).Assembly.GetType("WellaBex.Application.TaskViewActionHelper")
                    Dim helper As Object = Activator.CreateInstance(helperType, rows)
                    Dim contacts As Object = helperType.GetMethod("GetContactsObjects", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(helper, Nothing)
                    taken = DirectCast(contacts, IEnumerable(Of Contact)).ToArray()
                End Using
            End Sub))

        Assert.Equal(contact.Id, Assert.Single(taken).Id)
    End Sub
End Class

''' <summary>
''' Mail Merge's Manage Templates dialog (OpenMergeTemplateDialog) over the merge templates folder: a rename or delete
''' that the file system refuses is shown, and the templates stay as they were.
''' </summary>
Partial Public Class ReportAndGridTests

    <Fact>
    Public Sub MergeTemplates_RenamedToAnExistingName_KeepsBothTemplates()
        Dim name As String = "Letter " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim existing As String = Path.Combine(WellaBex.Application.WellaBexApp.GetMergeTemplatesFolder(), name & ".doc")
        Dim renamed As String = Path.Combine(WellaBex.Application.WellaBexApp.GetMergeTemplatesFolder(), name & " Copy.doc")
        File.WriteAllText(existing, "")
        File.WriteAllText(renamed, "")

        OnUi(Sub()
                 Using dialog As New WellaBex.Application.OpenMergeTemplateDialog()
                     dialog.Show()
                     Dim list As ListView = DataFormTests.Member(Of ListView)(dialog, "lvTemplates")
                     Dim item As ListViewItem = list.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = name & " Copy")
                     ' The label typed over the item's, as the list's edit ends.
                     dialog.GetType().GetMethod("lvReports_AfterLabelEdit", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(dialog, {list, New LabelEditEventArgs(item.Index, name)})
                 End Using
             End Sub)

        Assert.True(File.Exists(existing))
        Assert.True(File.Exists(renamed))
    End Sub

    <Fact>
    Public Sub MergeTemplates_DeleteRefused_KeepsTheTemplate()
        Dim template As String = Path.Combine(WellaBex.Application.WellaBexApp.GetMergeTemplatesFolder(), "Letter " & Guid.NewGuid().ToString("N").Substring(0, 8) & ".doc")
        File.WriteAllText(template, "")
        ' Linux's immutable attribute refuses the delete (for root too), as Windows does for a template open in Word.
        Diagnostics.Process.Start("chattr", "+i """ & template & """").WaitForExit()
        Try
            OnUi(Sub()
                     Using dialog As New WellaBex.Application.OpenMergeTemplateDialog()
                         dialog.Show()
                         Dim list As ListView = DataFormTests.Member(Of ListView)(dialog, "lvTemplates")
                         list.Items.Cast(Of ListViewItem)().Single(Function(i) CStr(i.Tag) = template).Selected = True
                         Click(dialog, "btnDelete_Click")
                     End Using
                 End Sub)

            Assert.True(File.Exists(template))
        Finally
            Diagnostics.Process.Start("chattr", "-i """ & template & """").WaitForExit()
        End Try
    End Sub
End Class
