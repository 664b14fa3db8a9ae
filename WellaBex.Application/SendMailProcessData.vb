' Sends an email module's messages to a set of contacts or leads as a background task, delivering
' through Outlook or SMTP, and records each successful send as a completed email activity. The
' shared Send method loads the SMTP settings, picks the concrete subclass from the resolved
' connector mode, prepares the data, checks the referenced files with an abort/retry/ignore
' prompt, collects contact and lead IDs, sets the progress text and starts the task. Each
' subclass's RunInner delivers the messages and calls ReportProgress once per recipient index,
' which builds the activity and caches the outcome for that index. When the worker completes, the
' main form's bindings, the activities tab and the contact and lead views are refreshed with the
' collected IDs.
Imports WellaBex.BusinessLayer
Imports System.Net.Mail
Imports WellaBex.BusinessLayer.BusinessObjects
Imports System.IO
Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts
Imports System.Xml
Imports WellaBex.CommonData

Friend MustInherit Class SendMailProcessData
    Inherits MainForm.InteractiveProcessData

    ''' <summary>
    ''' The module being sent; Send assigns it and calls Prepare on it, and GetArgument hands it to
    ''' the worker, where the Outlook RunInner casts it back.
    ''' </summary>
    Public Data As EmailContactsModule
    ''' <summary>
    ''' Filled by Send before the task starts and used only after it finishes, to refresh the
    ''' contact and lead views that the new activities touch.
    ''' </summary>
    Private contactIDs As Guid()
    Private leadIDs As Guid()

    Protected Overrides Function GetArgument() As Object
        Return Data
    End Function

    ''' <summary>
    ''' Picks the delivery subclass, checks files and starts the task without waiting for it. A
    ''' Nothing contacts sequence becomes an empty array, so the count is 0 and the progress text
    ''' falls back to useEmail.
    ''' </summary>
    Public Shared Sub Send(ByVal data As EmailContactsModule, ByVal recordActivityMode As RecordActivityMode, ByVal contacts As IEnumerable(Of IContactData), Optional ByVal useEmail As String = Nothing)
        Dim contactsArray = If(
            contacts Is Nothing,
            New IContactData() {},
            contacts.ToArray()
        )

        Dim smtpInfo = SmtpMailInfo.Load()
        ' The recipient count feeds the mode choice; every mode other than Outlook goes through
        ' SMTP with the settings just loaded.
        Dim mode = smtpInfo.ResolveMode(contactsArray.Count)

        Dim mailProcess As SendMailProcessData
        If mode = ConnectorMode.Outlook Then
            mailProcess = New SendOutlookMailProcessData
        Else
            Dim smtpProcess = New SendSmtpProcessData
            smtpProcess.Info = smtpInfo
            mailProcess = smtpProcess
        End If
        ' Set before the task starts because ReportProgress reads these flags on the worker.
        mailProcess.RecordActivityMode = recordActivityMode
        mailProcess.Data = data
        ' Prepare runs before the file check and the background task, both of which read the
        ' prepared data.
        mailProcess.Data.Prepare(contactsArray, useEmail)

        Dim run = True
        Do While run

            ' Rebuilt on every pass so Retry checks every path again. A path listed twice is
            ' checked once; an existing file maps to Nothing, a missing one to
            ' FileNotFoundException, and an exception thrown by the check itself is stored as is.
            Dim cache = New Dictionary(Of String, Exception)

            For Each filePath In mailProcess.Data.EnumerateFilePathsToCheck()
                If Not cache.ContainsKey(filePath) Then
                    Try
                        If IO.File.Exists(filePath) Then
                            cache.Add(filePath, Nothing)
                        Else
                            cache.Add(filePath,
                                      New IO.FileNotFoundException("File not found", filePath))
                        End If
                    Catch ex As Exception
                        cache.Add(filePath, ex)
                    End Try
                End If
            Next

            Dim hasErrors = False

            For Each pair In cache
                If pair.Value IsNot Nothing Then
                    hasErrors = True
                    WellaBexApp.NotifyError(pair.Value, pair.Key)
                End If
            Next

            ' Only a foreground thread prompts; on a background thread the errors are still
            ' notified but sending goes ahead. Abort returns without starting the task, Ignore
            ' leaves the loop, and Retry or any other result leaves run True so the check repeats.
            If hasErrors AndAlso Not System.Threading.Thread.CurrentThread.IsBackground Then

                Select Case WellaBexApp.Show("One or more attachments or images are not available now. Do you want to proceed and send email anyway?",
                                   MessageBoxButtons.AbortRetryIgnore, MessageBoxIcon.Error)
                    Case System.Windows.Forms.DialogResult.Abort
                        Exit Sub
                    Case System.Windows.Forms.DialogResult.Ignore
                        run = False
                    Case System.Windows.Forms.DialogResult.Retry
                        Continue Do
                End Select

            Else
                run = False
            End If
        Loop

        ' Only recipients implementing these interfaces contribute IDs; one implementing both
        ' appears in both lists.
        mailProcess.contactIDs = (From c In contactsArray.OfType(Of IContactRefObject) Select c.ContactId).ToArray()
        mailProcess.leadIDs = (From c In contactsArray.OfType(Of ILeadSubObject) Select c.LeadID).ToArray()

        ' One recipient shows its Email, or ContactName when Email is empty; 1500 recipients give
        ' "Sending emails to 1,500 recipients"; none shows useEmail.
        If contactsArray.Count = 1 Then
            With contactsArray(0)
                Dim contactName = .Email
                If String.IsNullOrEmpty(contactName) Then
                    contactName = .ContactName
                End If

                mailProcess.TextCore = String.Format("Sending email to {0}", contactName)
            End With
        ElseIf contactsArray.Count > 0 Then
            mailProcess.TextCore = String.Format("Sending emails to {0:#,##0} recipients",
                                             contactsArray.Count)
        Else
            mailProcess.TextCore = String.Format("Sending email to {0}", useEmail)
        End If

        WellaBexApp.MainForm.StartBackgroundTask(mailProcess)
    End Sub

    ''' <summary>
    ''' Base completion runs first, then the UI and the views for the IDs collected in Send are
    ''' refreshed.
    ''' </summary>
    Protected Overrides Sub OnWorkerCompleted(ByVal ex As System.Exception)
        MyBase.OnWorkerCompleted(ex)
        WellaBexApp.MainForm.UpdateCurrentBindings()
        WellaBexApp.MainForm.UpdateActivitiesTab(True)
        WellaBexApp.RootFolder.UpdateViewsCascade(contactIDs, BusinessObjectType.Contact, ObjectUpdateMode.Default)
        WellaBexApp.RootFolder.UpdateViewsCascade(leadIDs, BusinessObjectType.Lead, ObjectUpdateMode.Default)
    End Sub

    ''' <summary>
    ''' Bit flags: RecordOnly must be set for any activity to be written, and MhtArchive and
    ''' IndividualAttachments choose what gets attached.
    ''' </summary>
    Public Property RecordActivityMode As RecordActivityMode

    ''' <summary>
    ''' Outcome per recipient index. A second report for the same index reuses the stored result, so
    ''' an index reported both by the Outlook event and by the returned responses creates one
    ''' activity, not two.
    ''' </summary>
    Private reportedStatuses As New Dictionary(Of Integer, Object)

    ''' <summary>
    ''' Turns one recipient's send response into a progress report, writing an email activity on
    ''' success when RecordActivityMode asks for it.
    ''' </summary>
    Protected Sub ReportProgress(ByVal progressMeter As Integer, ByVal response As SendEmailResponse)
        Dim percent = progressMeter
        Dim resultObject As Object = Nothing

        If reportedStatuses.ContainsKey(progressMeter) Then
            resultObject = reportedStatuses(progressMeter)
        Else
            Try
                Dim mailData = Me.Data
                ' With no Data the result stays Nothing and the raw index is reported as the
                ' percent.
                If mailData Is Nothing Then
                Else
                    ' The database connection stays locked for the whole activity write,
                    ' attachments included.
                    Using ConnectionManager.DatabaseHelperInstance.LockOpenConnection()
                        Dim fileData = mailData.AllToFile(progressMeter)
                        ' Floating division then rounding: index 0 of 3 gives 100/3 = 33.3,
                        ' reported as 33; index 9 of 10 gives 100, capped at 99.
                        percent = Math.Min(99, CInt(((progressMeter + 1) * 100) / mailData.AllToFile.Count))
                        If response.Ok Then
                            resultObject = "done"

                            ' Without the RecordOnly flag, Exit Try leaves with "done", which is
                            ' cached and reported with no activity written.
                            If (RecordActivityMode And RecordActivityMode.RecordOnly) <> RecordActivityMode.RecordOnly Then
                                Exit Try
                            End If

                            Dim activitiesList As IBusinessCollection(Of Activity) = Nothing

                            ' Lookup failures are logged and swallowed; the activity is then still
                            ' created, standalone.
                            Try
                                If fileData.ContactID <> Guid.Empty Then
                                    Dim activeContact = GlobalCache.Instance.FetchActiveContact(fileData.ContactID, False)
                                    ' Exit Try leaves activitiesList as Nothing, so a standalone
                                    ' activity is created below.
                                    If activeContact Is Nothing Then ' May be deleted
                                        Exit Try
                                    End If
                                    activitiesList = activeContact.GetActivities
                                ElseIf fileData.LeadID <> Guid.Empty Then
                                    Dim activeLead = GlobalCache.Instance.FetchActiveLead(fileData.LeadID, False)
                                    If activeLead IsNot Nothing Then
                                        activitiesList = activeLead.GetActivities
                                    End If
                                End If
                            Catch ex As Exception
                                ALLALIO.LogService.Log(ex, "")
                            End Try

                            ' Created through the owner's list when one was found, otherwise as a
                            ' standalone new activity.
                            Dim activityItem As Activity
                            If activitiesList IsNot Nothing Then
                                activityItem = activitiesList.AddNew
                            Else
                                activityItem = Activity.NewActivity(True)
                            End If
                            activityItem.Status = "Completed"

                            ' A contact link wins over a lead link; a lead is attached through
                            ' SetSourceObject with its object type ID.
                            If fileData.ContactID <> Guid.Empty Then
                                activityItem.ContactId = fileData.ContactID
                            ElseIf fileData.LeadID <> Guid.Empty Then
                                activityItem.SetSourceObject(fileData.LeadID, CType(ObjectTypeID.LeadID, Guid), Guid.Empty)
                            End If

                            activityItem.ActivityTypeId = ActivityType.GetKnownType(ActivityKnownType.Email).ActivityTypeId
                            ' Start and completion both take the response date, which is the send
                            ' time for SMTP.
                            activityItem.StartDate = response.Date
                            activityItem.CompletedDate = response.Date
                            activityItem.Description = mailData.Subject
                            activityItem.Notes = fileData.Text

                            ' Each flag is tested as a bit mask, so both kinds of attachment can
                            ' be requested at once.
                            Dim addMhtAttachment = (RecordActivityMode And RecordActivityMode.MhtArchive) = RecordActivityMode.MhtArchive
                            Dim addIndividualAttachments = (RecordActivityMode And RecordActivityMode.IndividualAttachments) = RecordActivityMode.IndividualAttachments

                            Dim attachments As ObjectAttachments
                            If addMhtAttachment OrElse addIndividualAttachments Then
                                attachments = activityItem.GetAttachments()
                            Else
                                attachments = Nothing
                            End If
                            Dim _mgFolder As String = Nothing

                            ' The folder holding the saved message file; it stays Nothing when the
                            ' response carries no message path.
                            If Not String.IsNullOrEmpty(response.MessagePath) Then

                                _mgFolder = Path.GetDirectoryName(response.MessagePath)
                            End If

                            If attachments IsNot Nothing Then
                                ' The archive attachment is added only when both the folder and
                                ' the message file still exist.
                                If addMhtAttachment AndAlso
                                    _mgFolder IsNot Nothing AndAlso
                                    Directory.Exists(_mgFolder) AndAlso
                                    IO.File.Exists(response.MessagePath) Then
                                    Dim mhtAttachmentItem = attachments.AddNew()
                                    ' Buffered for upload as the Attachments tab does: the folder goes below.
                                    AttachmentsHelper.Save(mhtAttachmentItem.AttachmentID, AttachmentType.VariousObject, New FileInfo(response.MessagePath))
                                    mhtAttachmentItem.Path = Path.GetFileName(response.MessagePath)
                                    mhtAttachmentItem.Title = "email"
                                End If

                                ' Individual attachments are recorded by file name only; their
                                ' contents are not saved here.
                                If addIndividualAttachments AndAlso fileData.Data.Attachments IsNot Nothing AndAlso
                                    fileData.Data.Attachments.Any Then
                                    For Each fileAttachment In fileData.Data.Attachments
                                        Dim item = attachments.AddNew()
                                        item.Path = fileAttachment.FileName
                                        item.Title = IO.Path.GetFileName(fileAttachment.FileName)
                                    Next
                                End If
                            End If

                            activityItem.SaveObject()

                            ' The archived message is buffered above, so its folder goes. The folder
                            ' is removed even when it was not attached, and delete errors are ignored.
                            If Not String.IsNullOrEmpty(_mgFolder) Then
                                Try
                                    IO.Directory.Delete(_mgFolder, True)
                                Catch
                                End Try
                            End If

                            If activitiesList IsNot Nothing Then
                                activitiesList.Add(activityItem)
                            End If
                        Else
                            ' A failed send logs the response error and caches an Exception
                            ' carrying that text as the result.
                            Dim ex = New Exception(response.Error)
                            ALLALIO.LogService.Log(response.Error)
                            resultObject = ex
                        End If
                    End Using
                End If

            Catch ex As Exception
                ' Any failure becomes the cached result for this index, so a later report of the
                ' same index does not try again.
                ALLALIO.LogService.Log(ex, Nothing)
                resultObject = ex
            End Try

            reportedStatuses(progressMeter) = resultObject
        End If

        ' Called on every report, including repeats answered from the cache.
        Worker.ReportProgress(percent, resultObject)
    End Sub

    ''' <summary>
    ''' Delivers through an Outlook remote manager, taking progress both from its events and from
    ''' the response array it returns.
    ''' </summary>
    Private Class SendOutlookMailProcessData
        Inherits SendMailProcessData

        ''' <summary>
        ''' WithEvents wires ProgressReported to the handler below; Dispose releases it before the
        ''' base.
        ''' </summary>
        Private WithEvents outlookManager As New OutlookRemoteManager
        ''' <summary>
        ''' Offset added to both the Send call and the event's progress index, so the two paths
        ''' report the same index for a recipient.
        ''' </summary>
        Private baseIdx As Integer

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            outlookManager.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>
        ''' Validate runs first. The message data is taken from AllToFile in order, so response i
        ''' lines up with AllToFile(i) in ReportProgress.
        ''' </summary>
        Protected Overrides Function RunInner(ByVal obj As Object) As Object
            Dim emailData = CType(obj, EmailContactsModule)
            emailData.Validate()

            Dim contacts = (From x In emailData.AllToFile Select x.Data).ToArray()

            ' When attachments are supported, each message gets its own temp path, built by a
            ' separate CreatePath call for each contact, so its saved copy can be archived and its
            ' folder deleted afterwards.
            If ObjectAttachments.Supported Then

                For Each c In contacts
                    c.SaveMessageFileTo = IO.Path.Combine(FileSystem.TempFolderHelper.CreatePath(), "email.msg")
                Next

            End If

            ' Responses returned after Send are reported by index; any already reported through
            ' the event are answered from the cache.
            Dim responses = outlookManager.Send(baseIdx, contacts)
            If responses IsNot Nothing Then
                For i = 0 To responses.Length - 1
                    ReportProgress(i, responses(i))
                Next
            End If

            Return Nothing
        End Function

        ''' <summary>
        ''' The event state is a SendEmailResponse serialized by DataContractSerializer as an XML
        ''' string; with no state a new, empty response is reported instead.
        ''' </summary>
        Private Sub outlookManager_ProgressReported(ByVal sender As Object, ByVal e As LongOperationEventArgs) Handles outlookManager.ProgressReported
            Dim response As SendEmailResponse

            If e.State IsNot Nothing Then
                Dim serializer = New System.Runtime.Serialization.DataContractSerializer(GetType(SendEmailResponse))
                Using reader = New StringReader(CStr(e.State)).Wrap().Wrap(Function(x) XmlReader.Create(x))
                    response = CType(serializer.ReadObject(reader.Source), SendEmailResponse)
                End Using
            Else
                response = New SendEmailResponse
            End If

            ReportProgress(baseIdx + e.ProgressMeter, response)
        End Sub

    End Class

    ''' <summary>
    ''' Sends one message per recipient through a single SMTP client created from Info.
    ''' </summary>
    Private Class SendSmtpProcessData
        Inherits SendMailProcessData

        Public Info As SmtpMailInfo

        Protected Overrides Function RunInner(ByVal obj As Object) As Object
            Using client = Info.CreateSmtpClient

                ' c counts recipients in the order GetData yields them and serves as the AllToFile
                ' index in ReportProgress.
                Dim contacts = Me.Data.GetData()

                Dim c = 0
                For Each recipient In contacts
                    Dim response As New SendEmailResponse
                    Try
                        ' Each message is created from the recipient and Info.From and disposed
                        ' right after sending.
                        Using nativeMessage = EmailContactsModule.CreateSmtpMessage(recipient, Info.From)
                            client.Send(nativeMessage)
                        End Using
                        response.Ok = True
                    Catch ex As SmtpException
                        response.ErrorCode = SendEmailErrorCode.ServerUnavailable
                        response.Ok = False
                        response.Error = "Cannot send SMTP message, check connection to the server." & Environment.NewLine & WellaBexApp.GetExceptionMessage(ex, True)
                    Catch ex As Exception
                        response.Ok = False
                        Dim msg = WellaBexApp.GetExceptionMessage(ex, True)
                        If msg.Contains("SMTP") Then
                            response.Error = "Cannot send SMTP message, check connection to the server." & Environment.NewLine & msg
                            response.ErrorCode = SendEmailErrorCode.ServerUnavailable
                        Else
                            response.Error = String.Format("Unable to send email to {0}: {1}", recipient.Email, WellaBexApp.GetExceptionMessage(ex, True))
                        End If
                    Finally
                        ' Set in Finally so every response gets a date, whether it failed or not.
                        response.Date = DateTime.Now
                    End Try
                    ' A failure while recording progress is notified and the loop goes on with the
                    ' next recipient.
                    Try
                        ReportProgress(c, response)
                    Catch ex As Exception
                        WellaBexApp.NotifyError(ex, "")
                    End Try
                    c += 1
                Next
            End Using
            Return Nothing
        End Function

    End Class


End Class
