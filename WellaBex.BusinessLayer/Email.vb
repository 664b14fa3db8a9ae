' Builds outgoing e-mail for contacts and sends it through Outlook or SMTP. Prepare expands the
' subject and body templates for each recipient into EmailContact records held in AllToFile.
' CreateSmtpMessage turns one such record into a MailMessage, adding file attachments and
' embedding images as linked resources that the HTML body references by cid URLs. SmtpMailInfo
' holds delivery settings stored as XML and picks a connector with ResolveMode. Its Send methods
' route contacts to Outlook or to SendSmtp, which writes in-memory attachments to a temporary
' folder before building and sending each message. Validate and EnumerateFilePathsToCheck report
' attachment and image paths that are not on disk.
Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts
Imports Csla
Imports System.Net.Mail
Imports System.IO
Imports WellaBex.Integration.Outlook.OutlookSync
Imports WellaBex.GCF

<Serializable()>
Partial Public Class EmailContactsModule

    ''' <summary>
    ''' Raw templates: Prepare replaces placeholder words such as FIRSTNAME in these values
    ''' separately for each recipient.
    ''' </summary>
    Public Property Subject As String
    Public Property BodyTemplate As String
    Public Property BodyTemplateText As String
    Public Property Attachments() As CommonData.ImageData()
    Public Property Images() As CommonData.ImageData()

    ''' <summary>
    ''' Projects file data to its file names; a Nothing array gives Nothing rather than an empty
    ''' array.
    ''' </summary>
    Private Shared Function GetFiles(ByVal data() As DataContracts.FileData) As String()
        If data Is Nothing Then Return Nothing
        Return (From x In data Select x.FileName).ToArray()
    End Function

    ''' <summary>
    ''' Wraps each ImageData in a new FileData so module-level attachments and images can go to the
    ''' shared message builder; Nothing stays Nothing.
    ''' </summary>
    Private Shared Function GetFiles(ByVal data() As CommonData.ImageData) As FileData()
        If data Is Nothing Then Return Nothing
        Return (From x In data Select New FileData(x)).ToArray()
    End Function

    ''' <summary>
    ''' Builds one message from the module's unexpanded templates without a sender, so the sender
    ''' falls back to the current user's address.
    ''' </summary>
    Public Function CreateSmtpMessage(ByVal sendTo As String) As MailMessage
        Return CreateSmtpMessage(sendTo, _
                                 Subject, BodyTemplate, BodyTemplateText, _
                                 GetFiles(Attachments), GetFiles(Images))
    End Function

    Public Shared Function CreateSmtpMessage(ByVal contactData As DataContracts.EmailContact,
                                             ByVal senderAddress As String) As MailMessage

        With contactData
            Return CreateSmtpMessage(.Email, .Subject,
                                     .HtmlBody, .PlainBody,
                                     .Attachments, .Images, senderAddress)

        End With
    End Function

    ''' <summary>
    ''' The plain body becomes the message body, and the HTML body goes into a text/html alternate
    ''' view that carries the embedded images as linked resources.
    ''' </summary>
    Public Shared Function CreateSmtpMessage(ByVal sendTo As String,
                                             ByVal subject As String,
                                             ByVal htmlBody As String,
                                             ByVal plainBody As String,
                                             ByVal attachments As DataContracts.FileData(),
                                             ByVal images As DataContracts.FileData(),
                                             Optional ByVal senderAddress As String = "") As MailMessage

        ' Email address validation

        If String.IsNullOrEmpty(senderAddress) Then
            ' With no sender given, the logged-in user's e-mail is used, and a fixed local address
            ' is the last resort so the MailMessage constructor always gets a value.
            Dim user = UserInfo.GetUserInfo(ConnectionManager.UserId)
            If user IsNot Nothing Then senderAddress = user.Email
            If String.IsNullOrEmpty(senderAddress) Then senderAddress = "wellabex@local"
        End If

        Dim mail As MailMessage

        Try
            ' The MailMessage constructor throws FormatException on a malformed address; it is
            ' rethrown as NotifyUserException naming both addresses.
            mail = New MailMessage(senderAddress, sendTo)
        Catch ex As FormatException
            Throw New NotifyUserException(String.Format("Invalid email address(es): unable to send e-mail from {0} to {1}", senderAddress, sendTo), ex)
        End Try
        mail.Subject = subject

        '' Sometimes the actual body is contained in the plain body
        If plainBody Is Nothing Then
            plainBody = ""
        End If

        mail.IsBodyHtml = False
        mail.Body = plainBody

        If attachments IsNot Nothing Then

            For Each item In attachments

                Try
                    mail.Attachments.Add(item.CreateAttachment())
                Catch ex As IOException
                    ' An attachment that cannot be read is logged and left out, and the message is
                    ' still built and sent.
                    LogService.Log(ex, item.FileName)
                End Try

            Next
        End If

        ' Add images
        Dim imageIdx = 0
        ' Collected first and attached after the loop, because the HTML alternate view can only be
        ' created once every cid replacement has been applied to htmlBody.
        Dim resources As New List(Of System.Net.Mail.LinkedResource)

        If images IsNot Nothing AndAlso images.Any Then

            imageIdx = 0

            For Each item In images

                Try

                    ' Opening a zero byte file can throw, so each image is tried on its own

                    Dim imageId As String = Nothing
                    Dim imageContent As Stream = Nothing
                    Dim sourcePath As String = Nothing

                    ' Images with bytes in memory use their FileName as content ID. Other images
                    ' must have an absolute file URI; a relative name makes the Uri constructor
                    ' throw, and the outer Catch logs it.
                    If item.FileBytes IsNot Nothing Then
                        imageId = item.FileName
                        imageContent = item.CreateContentStream()
                        sourcePath = item.FileName
                    Else
                        Dim sourceUri = New Uri(item.FileName)
                        If sourceUri.IsFile Then

                            ' Counts only file-URI images, so two files both named logo.png get
                            ' the distinct IDs logo.png_001 and logo.png_002.
                            imageIdx += 1

                            imageId = System.IO.Path.GetFileName(sourceUri.LocalPath) &
                                "_" & imageIdx.ToString("000")

                            sourcePath = sourceUri.LocalPath
                            Try
                                ' A failed open is swallowed, and imageContent stays Nothing, so
                                ' the image is skipped without logging and its URL stays in the
                                ' HTML.
                                imageContent = DataContracts.FileData.CreateContentStream(sourceUri.LocalPath)
                            Catch
                            End Try

                        End If
                    End If
                    If imageContent IsNot Nothing Then
                        ' GetExtension keeps the leading dot, which is trimmed, so "Logo.PNG"
                        ' gives the media type "image/png".
                        Dim resource As New System.Net.Mail.LinkedResource(imageContent, "image/" & System.IO.Path.GetExtension(sourcePath).TrimStart("."c).ToLower())

                        resource.ContentId = imageId
                        resources.Add(resource)

                        ' Points the HTML references to this image at its content ID, so the mail
                        ' client loads the linked resource instead of a local path.
                        htmlBody = FileServices.ReplaceFileUrls(htmlBody, item.FileName, String.Format("cid:{0}", imageId))

                        ' Paths that contain a directory separator are also replaced literally,
                        ' which covers raw paths that the URL rewrite in the previous step may not
                        ' match.
                        If item.FileName.Contains(System.IO.Path.DirectorySeparatorChar) Then
                            htmlBody = htmlBody.Replace(item.FileName, String.Format("cid:{0}", imageId))
                        End If
                    End If

                Catch ex As Exception
                    LogService.Log(ex, item.FileName)
                End Try

            Next

        End If

        'Email messages should contain formatted message body and html only
        Dim alt As AlternateView = System.Net.Mail.AlternateView.CreateAlternateViewFromString(htmlBody, New System.Net.Mime.ContentType("text/html"))
        For Each res As LinkedResource In resources
            alt.LinkedResources.Add(res)
        Next

        mail.AlternateViews.Add(alt)
        If String.IsNullOrEmpty(plainBody) Then
            Dim altText As AlternateView = System.Net.Mail.AlternateView.CreateAlternateViewFromString(plainBody, New System.Net.Mime.ContentType("text/plain"))
            mail.AlternateViews.Insert(0, altText)
        End If

        Return mail
    End Function


    Public Shared Function FormatFileUri(url As Uri) As String
        Return FormatFileUri(url.LocalPath)
    End Function

    Public Shared Function FormatFileUri(path As String) As String
        Return FileServices.FormatFileUri(path)
    End Function

    ''' <summary>
    ''' Yields the original FilePath of each item whose file is missing. File URIs are first turned
    ''' into local paths for the existence check, and items with an empty path are skipped.
    ''' </summary>
    Private Iterator Function EnumerateFilePathsToCheck(ByVal data() As CommonData.ImageData) As IEnumerable(Of String)
        If data IsNot Nothing Then
            For Each item In data
                Dim localPath As String = item.FilePath
                Dim fileUri As Uri = Nothing
                If Not String.IsNullOrEmpty(localPath) AndAlso Uri.TryCreate(localPath, UriKind.Absolute, fileUri) AndAlso fileUri.IsFile Then localPath = fileUri.LocalPath
                If Not String.IsNullOrEmpty(item.FilePath) AndAlso Not System.IO.File.Exists(localPath) Then
                    Yield item.FilePath
                End If
            Next
        End If
    End Function


    Public Function EnumerateFilePathsToCheck() As IEnumerable(Of String)

        ' Union drops duplicates, so a path that is missing as both an attachment and an image is
        ' reported once.
        Return EnumerateFilePathsToCheck(Attachments).Union(EnumerateFilePathsToCheck(Images))

    End Function

    <Serializable()>
    Public Structure EmailFileData
        Public Property Data As EmailContact
        Public Property ContactID As Guid
        Public Property LeadID As Guid

        Public ReadOnly Property Text As String
            Get
                ' Requires Data to be set; a default instance has Data as Nothing.
                Return Data.PlainBody
            End Get
        End Property
    End Structure

    ''' <summary>
    ''' Filled by Prepare and cleared at the start of each call, so it only ever holds the latest
    ''' preparation.
    ''' </summary>
    Private _allToFile As New List(Of EmailFileData)

    Public ReadOnly Property AllToFile As List(Of EmailFileData)
        Get
            Return _allToFile
        End Get
    End Property

    Public Function GetData() As DataContracts.EmailContact()
        Return (From x In AllToFile Select x.Data).ToArray
    End Function

    ''' <summary>
    ''' Checks that every referenced file exists and throws one NotifyUserException listing all
    ''' missing paths, so the user sees every problem at once.
    ''' </summary>
    Public Sub Validate()
        Dim fileNotFound As New Text.StringBuilder
        If Attachments IsNot Nothing Then
            For Each item In Attachments

                ' Attachment paths are checked as plain file paths; unlike images, they are not
                ' parsed as URIs first.
                If Not String.IsNullOrEmpty(item.FilePath) AndAlso Not IO.File.Exists(item.FilePath) Then
                    fileNotFound.AppendLine(item.FilePath)
                End If

            Next
        End If

        'This is to test images fall under a folder to list the images under folders and subfolders
        If Images IsNot Nothing Then
            For i = 0 To Images.Length - 1
                Try
                    Dim imageFile = Images(i)
                    If Not String.IsNullOrEmpty(imageFile.FilePath) Then

                        ' An image path that is not a valid absolute URI throws here and is
                        ' ignored by the empty Catch. Non-file URIs are not checked at all.
                        Dim sourceUri = New Uri(imageFile.FilePath)
                        If sourceUri.IsFile Then

                            Dim sourcePath = sourceUri.LocalPath

                            If Not IO.File.Exists(sourcePath) Then
                                fileNotFound.AppendLine(sourcePath)
                            Else
                                ' An existing file URI is normalised to its local path and written
                                ' back into the array slot, so later processing sees a plain path.
                                imageFile.FilePath = sourcePath
                                Images(i) = imageFile
                            End If

                        End If
                    End If
                Catch
                End Try
            Next

        End If

        If fileNotFound.Length > 0 Then
            Throw New NotifyUserException("One or more files are not available: " & System.Environment.NewLine &
                                          fileNotFound.ToString)
        End If

    End Sub

    ''' <summary>
    ''' A Nothing contact returns the template unchanged, which is how a message to the default
    ''' address keeps its placeholders as written.
    ''' </summary>
    Private Shared Function ProcessTemplate(templateValue As String,
                                            obj As IContactData,
                                            htmlEncode As Boolean) As String

        If obj Is Nothing Then Return templateValue
        Dim template As String = templateValue

        ' Add FullName Field for Bulk Email
        Dim obj_contactname As ContactName = obj.ContactName

        ' Placeholders are bare words matched by ordinal, case-sensitive Replace, so any literal
        ' occurrence of a word such as JOBTITLE in the text is replaced too.
        ReplaceFieldInTemplate(template, "FIRSTNAME", obj_contactname.FirstName, htmlEncode)
        ReplaceFieldInTemplate(template, "LASTNAME", obj_contactname.LastName, htmlEncode)
        ReplaceFieldInTemplate(template, "ACCOUNTNAME", obj.CompanyName, htmlEncode)
        ReplaceFieldInTemplate(template, "JOBTITLE", obj.Title, htmlEncode)
        ReplaceFieldInTemplate(template, "SALUTATION", obj.Salutation, htmlEncode)
        ReplaceFieldInTemplate(template, "PREFIXNAME", obj_contactname.PrefixName, htmlEncode)
        ReplaceFieldInTemplate(template, "SUFFIXNAME", obj_contactname.SuffixName, htmlEncode)
        ReplaceFieldInTemplate(template, "MIDDLENAME", obj_contactname.MiddleName, htmlEncode)
        ReplaceFieldInTemplate(template, "FULLNAME", obj_contactname.GetFullName, htmlEncode)


        Return template

    End Function


    Protected Shared Sub ReplaceFieldInTemplate(ByRef template As String,
                                                fieldName As String,
                                                value As String,
                                                htmlEncode As Boolean)
        Dim templateValue As String

        ' Only the HTML body is encoded. For example, a company name "A & B" becomes "A &amp; B"
        ' there but stays raw in the subject and plain body.
        If htmlEncode Then
            templateValue = System.Net.WebUtility.HtmlEncode(value)
        Else
            templateValue = value
        End If

        ' A Nothing value removes every occurrence of the field name, because String.Replace
        ' treats a Nothing replacement as empty.
        If template IsNot Nothing Then template = template.Replace(fieldName, templateValue)

    End Sub

    ''' <summary>
    ''' If contact array is empty (or null), then email will be sent to the To value
    ''' </summary>
    Public Function Prepare(ByVal Contacts() As IContactData,
                            defaultEmail As String) As Boolean

        ' Must be called before GetData or sending, because the send list is rebuilt from scratch
        ' here.
        AllToFile.Clear()

        If Contacts Is Nothing OrElse Not Contacts.Any Then
            If Not String.IsNullOrEmpty(defaultEmail) Then
                ' A single Nothing entry lets the loop run once and produce one message to
                ' defaultEmail with the templates unexpanded.
                Contacts = {Nothing}
            End If
        End If

        ' An empty but non-Nothing array falls through, the loop does nothing and the result is
        ' False.
        If Contacts Is Nothing Then Return False

        For Each obj In Contacts

            Dim email As String

            ' With exactly one contact, a non-empty defaultEmail overrides that contact's own
            ' address. With several contacts, each uses its own address and falls back to
            ' defaultEmail only when that is empty.
            If Contacts.Length = 1 AndAlso
              Not String.IsNullOrEmpty(defaultEmail) Then
                email = defaultEmail
            ElseIf obj IsNot Nothing Then
                email = obj.Email
                If String.IsNullOrEmpty(email) Then
                    'If contact's email is empty then use Default Email Of the Module

                    email = defaultEmail
                End If
            Else
                email = defaultEmail
            End If

            ' Trimming happens before the emptiness check, so an address of only spaces becomes
            ' empty and that recipient is skipped.
            If Not String.IsNullOrEmpty(email) Then email = email.Trim

            If Not String.IsNullOrEmpty(email) Then

                Dim data As New DataContracts.EmailContact

                data.Subject = ProcessTemplate(Subject, obj, False)
                data.Email = email
                If Attachments IsNot Nothing Then
                    ' Every recipient gets its own FileData array, built from the same
                    ' module-level attachment and image lists.
                    data.Attachments = (From x In Attachments Select New DataContracts.FileData(x)).ToArray
                End If
                If Images IsNot Nothing Then
                    data.Images = (From x In Images Select New DataContracts.FileData(x)).ToArray
                End If

                'Email messages should contain formatted message body and html only
                data.HtmlBody = ProcessTemplate(BodyTemplate, obj, True)
                data.PlainBody = ProcessTemplate(BodyTemplateText, obj, False)

                LogService.LogVerbose("Sending email with htmlbody: " & data.HtmlBody)

                Dim fd As New EmailFileData
                fd.Data = data

                If obj IsNot Nothing Then

                    If TypeOf obj Is CommonData.IContactRefObject Then
                        fd.ContactID = DirectCast(obj, CommonData.IContactRefObject).ContactId
                    End If

                    If TypeOf obj Is ILeadSubObject Then
                        fd.LeadID = DirectCast(obj, ILeadSubObject).LeadID
                    End If

                End If

                AllToFile.Add(fd)

            End If

        Next

        ' True when at least one recipient ended up with a usable address.
        Return AllToFile.Any
    End Function


End Class

<Serializable>
Public Structure SmtpMailInfo
    Public Mode As SmtpMode
    Public EnableSendMeetingRequests As Boolean
    Public Server As String
    Public Port As Integer
    Public UseTls As Boolean
    Public AccountName As String
    Public Password As String
    Public From As String
    Public UseMassEmailCount As Integer

    ''' <summary>
    ''' The getter reports MailChimp as Smtp. XmlSerializer saves this public property through its
    ''' getter, so a stored MailChimp setting reloads as Smtp.
    ''' </summary>
    Public Property MassEmailConnectorMode As ConnectorMode
        Get
            If _MassEmailConnectorMode = ConnectorMode.MailChimp Then
                Return ConnectorMode.Smtp
            Else
                Return _MassEmailConnectorMode
            End If
        End Get
        Set(value As ConnectorMode)
            _MassEmailConnectorMode = value
        End Set
    End Property

    Private _MassEmailConnectorMode As ConnectorMode

    Public MailChimpApiKey As String

    ''' <summary>
    ''' Only Outlook mode can switch to the mass connector. For example, with UseMassEmailCount 50
    ''' and 100 recipients, the mass connector is used; with 10 recipients, Outlook is used; a
    ''' threshold of 0 or 1 always means Outlook. Any other mode gives Smtp.
    ''' </summary>
    Public Function ResolveMode(ByVal toReceiveCount As Integer) As ConnectorMode

        If Mode = SmtpMode.UseOutlook Then
            If UseMassEmailCount > 1 AndAlso UseMassEmailCount <= toReceiveCount Then
                If toReceiveCount >= UseMassEmailCount Then
                    ' An Smtp mass connector without a server and account or sender would fail, so
                    ' Outlook is used instead.
                    If MassEmailConnectorMode = ConnectorMode.Smtp AndAlso Not IsValidSmtpCredentials Then
                        Return ConnectorMode.Outlook
                    Else
                        Return MassEmailConnectorMode
                    End If
                End If
            Else
                Return ConnectorMode.Outlook
            End If
        End If

        Return ConnectorMode.Smtp
    End Function


    ''' <summary>
    ''' Tries to send the meeting request through Outlook when the debug option does not disable it
    ''' and the settings allow it. On any failure, or when it is not attempted, the plain e-mail
    ''' contact is sent instead.
    ''' </summary>
    Public Shared Sub Send(contact As EmailContact, meetingRequest As MeetingRequest)
        Dim sent As Boolean = False

        If meetingRequest IsNot Nothing Then

            If Not WellaBex.GCF.DebugOptions.GetBitDebugOption("DisableSendMeetingRequest").GetValueOrDefault(False) Then
                Dim info = Load()

                If info.Mode = SmtpMode.UseOutlook AndAlso info.EnableSendMeetingRequests Then
                    Try

                        Using outlookManager = New OutlookRemoteManager

                            outlookManager.SendItemWorker.SendMeetingRequest(meetingRequest)

                            outlookManager.SendItemWorker.DeliverNow()

                        End Using

                        sent = True

                    Catch ex As Exception
                        LogService.Notify(ex, "")
                    End Try

                End If
            End If

        End If

        If Not sent Then
            Send({contact})
        End If

    End Sub


    ''' <summary>
    ''' Empty input is rejected. In Outlook mode the whole batch goes to the Outlook worker and is
    ''' delivered at once; otherwise each contact is sent over SMTP.
    ''' </summary>
    Public Shared Sub Send(ParamArray contacts() As EmailContact)
        If contacts Is Nothing OrElse Not contacts.Any Then
            Throw New ArgumentNullException
        End If

        Dim info = Load()

        If info.Mode = SmtpMode.UseOutlook Then

            Using outlookManager = New OutlookRemoteManager

                outlookManager.SendItemWorker.SendEmailContacts(contacts, TimeSpan.FromSeconds(2), TimeSpan.FromSeconds(2))

                outlookManager.SendItemWorker.DeliverNow()

            End Using

        Else
            ' The structure is passed by value, so the SMTP client created during sending belongs
            ' to this copy, and the loaded settings keep no client.
            Send(info, contacts)
        End If
    End Sub
    Private Shared Sub Send(smtpInfo As SmtpMailInfo, contacts As IEnumerable(Of EmailContact))
        Try
            For Each item In contacts
                ' SendSmtp creates the client on the first call and stores it in this same
                ' parameter copy, so later contacts reuse one connection and the Finally block
                ' disposes it.
                smtpInfo.SendSmtp(item)
            Next
        Finally
            If smtpInfo.smtpClient IsNot Nothing Then smtpInfo.smtpClient.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Excluded from binary serialization; being private, XmlSerializer also leaves it out of
    ''' smtp.xml.
    ''' </summary>
    <NonSerialized>
    Private smtpClient As SmtpClient

    Public Sub SendSmtp(emailContact As DataContracts.EmailContact)

        If smtpClient Is Nothing Then smtpClient = CreateSmtpClient()

        Dim tempDir As String = Nothing

        If emailContact.Attachments IsNot Nothing Then
            For Each item In emailContact.Attachments
                Try
                    ' An attachment whose name has no directory part, or whose file is gone, is
                    ' rebuilt from its bytes. Items with no bytes stay unchanged.
                    If Not item.FileName.Contains(System.IO.Path.DirectorySeparatorChar) OrElse
                        Not IO.File.Exists(item.FileName) Then
                        'This code covers a problem of loosing attachment info when sending by email, filename was replaced just with the name +
                        'Copied from the code for Outlook.
                        If item.FileBytes IsNot Nothing Then
                            If tempDir Is Nothing Then
                                ' GetTempFileName creates an empty file with a unique name; it is
                                ' deleted and a folder is made in its place, which gives a unique
                                ' scratch directory.
                                tempDir = System.IO.Path.GetTempFileName
                                System.IO.File.Delete(tempDir)
                                System.IO.Directory.CreateDirectory(tempDir)
                            End If

                            Dim tempFile = System.IO.Path.Combine(tempDir, System.IO.Path.GetFileName(item.FileName))
                            ' Two attachments with the same file name go into separate random
                            ' subfolders, so both keep their original names in the sent mail.
                            If System.IO.File.Exists(tempFile) Then
                                Dim subDir = System.IO.Path.Combine(tempDir, System.IO.Path.GetRandomFileName())
                                System.IO.Directory.CreateDirectory(subDir)
                                tempFile = System.IO.Path.Combine(subDir, System.IO.Path.GetFileName(item.FileName))
                            End If
                            System.IO.File.WriteAllBytes(tempFile, item.FileBytes)
                            ' Points the attachment at the written copy, so it is read from the
                            ' temporary folder when the message is built.
                            item.FileName = tempFile
                        End If
                    End If
                Catch ex As Exception
                    LogService.Log(ex, item.FileName)
                End Try
            Next
        End If

        Try
            ' The MailMessage is disposed right after sending, which releases attachment and image
            ' streams before the temporary folder is deleted.
            Using mail = EmailContactsModule.CreateSmtpMessage(emailContact, From)
                smtpClient.Send(mail)
            End Using

        Finally
            If Not String.IsNullOrEmpty(tempDir) Then
                Try
                    ' Deleted even when sending fails; an IOException such as a locked file leaves
                    ' the folder in place and does not hide the send result.
                    System.IO.Directory.Delete(tempDir, True)
                Catch ex As IOException
                End Try
            End If

        End Try

    End Sub

    Public ReadOnly Property IsValidSmtpCredentials As Boolean
        Get
            ' Valid means a server is set and at least one of account name or sender address is
            ' set, since CreateSmtpClient falls back from one to the other.
            Return Not (String.IsNullOrEmpty(Server) OrElse
                        (String.IsNullOrEmpty(AccountName) AndAlso String.IsNullOrEmpty(From)))
        End Get
    End Property


    Public Function CreateSmtpClient() As SmtpClient
        ' Smtp settings
        Dim Client As New SmtpClient()
        Client.DeliveryMethod = SmtpDeliveryMethod.Network
        Client.Host = Server
        ' The sender address becomes the login name when no account is given; this change is made
        ' on the structure instance that owns the client.
        If String.IsNullOrEmpty(AccountName) Then AccountName = From
        ' A port of 0 or less keeps the SmtpClient default port.
        If Port > 0 Then Client.Port = Port
        Client.EnableSsl = UseTls
        Client.UseDefaultCredentials = False
        Client.Credentials = New System.Net.NetworkCredential(AccountName, Password)
        Return Client

    End Function

    Public Shared ReadOnly Property FileName As String
        Get
            Return System.IO.Path.Combine(BizUtils.LocalSettingsFolder, "smtp.xml")
        End Get
    End Property


    ''' <summary>
    ''' XmlSerializer writes public fields and read/write properties, so IsValidSmtpCredentials and
    ''' the private client are not saved, and the password is stored as given.
    ''' </summary>
    Public Sub Save()

        Dim sx As New System.Xml.Serialization.XmlSerializer(Me.GetType)
        Using fs As FileStream = File.Create(FileName)
            sx.Serialize(fs, Me)
        End Using


    End Sub

    Public Shared Function Load() As SmtpMailInfo
        Dim fileName = SmtpMailInfo.FileName

        ' A missing file, or any read or deserialisation error, gives a default structure with
        ' every field zero or Nothing, which callers treat as unconfigured settings.
        If File.Exists(fileName) Then
            Try
                Dim sx As New System.Xml.Serialization.XmlSerializer(GetType(SmtpMailInfo))

                ' FileShare.ReadWrite lets the file be read while another process has it open for
                ' writing.
                Using fs As Stream = File.Open(fileName, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)

                    Dim obj = sx.Deserialize(fs)

                    Return If(obj Is Nothing, Nothing, DirectCast(obj, SmtpMailInfo))

                End Using
            Catch
            End Try
        End If

        Return Nothing
    End Function
End Structure

<Serializable>
Public Structure HtmlAndImageData
    Public Property Html As String
    Public Property PlainText As String
    Public Property Images As CommonData.ImageData()
End Structure
