Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports WellaBex.Integration.Outlook.OutlookSync
Imports WellaBex.Integration.Outlook.OutlookSync.DataContracts

''' <summary>
''' Files Outlook e-mails as completed e-mail activities of the contact or lead they belong to,
''' through IOutlookSyncUploadActivityFactory, asking the user through the
''' IConvertOutlookMessageToActivityWorkerUIProvider dialog where AutoCreateContact says so. The
''' activity id is derived from the message's EntryID, so a message filed twice is found as
''' already filed.
''' </summary>
Public Class ConvertOutlookMessageToActivityWorker

    Private _factory As IOutlookSyncUploadActivityFactory

    ''' <summary>
    ''' What happens to a message whose contact is not found: None skips it, AllowToCreate files it
    ''' to a new contact made from the address, AskUser shows the dialog (also for a found contact
    ''' while the UI provider's AlwaysAskUser is on). The default skips.
    ''' </summary>
    Public Property AutoCreateContact As ImportOutlookItemCreateContactMode

    Private ReadOnly Property Factory As IOutlookSyncUploadActivityFactory
        Get
            If _factory Is Nothing Then
                GCF.GetService(Of IOutlookSyncUploadActivityFactory)(_factory)
            End If
            Return _factory
        End Get
    End Property

    ''' <summary>
    ''' A result when the item is already filed as an activity, so it needs no import; Nothing
    ''' when it still has to be imported.
    ''' </summary>
    Public Function Preprocess(ByVal item As OutlookItemInfo) As ImportOutlookItemResult
        If String.IsNullOrEmpty(item.EntryID) Then
            Return Nothing
        End If
        If Factory.CheckActivityExists(ActivityIdOf(item.EntryID)) Then
            Return New ImportOutlookItemResult()
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Files one message read from Outlook. A result when the message is filed, now or before;
    ''' Nothing when it is no e-mail, has no contact, is cancelled by the user or fails. Failures
    ''' are logged, and shown when the user is asked.
    ''' </summary>
    Public Function ConvertMessage(ByVal message As GetSelectedEmailsResponse) As ImportOutlookItemResult
        If message Is Nothing OrElse Not message.ValidEmail Then
            Return Nothing
        End If
        Try
            Dim activity As New ActivityData With {
                .Id = ActivityIdOf(If(message.ItemId Is Nothing, Nothing, message.ItemId.EntryId)),
                .Subject = message.Subject,
                .Body = message.Body,
                .MainAttachmentPath = message.MessagePath,
                .AdditionalAttachments = message.Attachments
            }
            ' Outlook gives 4501-01-01 for a message never sent; such a date is not used.
            If message.SentOn.Year > 1900 AndAlso message.SentOn.Year < 4500 Then
                activity.CompletedDate = message.SentOn
            End If
            If Factory.CheckActivityExists(activity.Id) Then
                GCF.LogService.Log("Outlook message '{0}' is filed already", activity.Subject)
                Return New ImportOutlookItemResult()
            End If

            ' The other party: the sender of a received message, else the first recipient (Outlook
            ' puts the filed-to recipient first).
            Dim counterpart As EmailRecipientInfo = message.From
            If Not message.IsInbound AndAlso message.ToCcBcc IsNot Nothing AndAlso message.ToCcBcc.Length > 0 Then
                counterpart = message.ToCcBcc(0)
            End If
            If counterpart Is Nothing Then
                counterpart = New EmailRecipientInfo()
            End If

            ' A message written from a WellaBex mailto: link carries the record id in its tag.
            Dim contact As IActivityContainer = Nothing
            Dim taggedId As Guid = ContactIdOf(message.Tag)
            If taggedId <> Guid.Empty Then
                contact = Factory.LoadContact(taggedId)
            End If
            If contact Is Nothing Then
                contact = Factory.FindContact(counterpart)
            End If
            Dim suggested As IActivityContainer = Nothing
            If contact Is Nothing AndAlso Not String.IsNullOrEmpty(counterpart.Email) Then
                suggested = Factory.CreateStub(counterpart)
            End If

            Dim account As NameWithId? = Nothing
            Select Case AutoCreateContact
                Case ImportOutlookItemCreateContactMode.AskUser
                    Dim uiProvider = GetUiProvider()
                    If uiProvider IsNot Nothing AndAlso (contact Is Nothing OrElse uiProvider.AlwaysAskUser) Then
                        If Not Confirm(uiProvider, activity, contact, suggested, account) Then
                            Return Nothing
                        End If
                    End If
                Case ImportOutlookItemCreateContactMode.AllowToCreate
                    If contact Is Nothing Then
                        contact = suggested
                    End If
            End Select
            If contact Is Nothing Then
                ReportError(activity.Subject, "no contact for " & counterpart.Email)
                Return Nothing
            End If

            Dim result As ExceptionInfo = Factory.InsertEmail(activity, contact, account)
            If result.HasValue Then
                ReportError(activity.Subject, If(result.UserFriendlyError, result.TechnicalError))
                Return Nothing
            End If
            Return New ImportOutlookItemResult()
        Catch ex As Exception
            GCF.LogService.Log(ex, "Import Outlook message")
            If AutoCreateContact = ImportOutlookItemCreateContactMode.AskUser Then
                GCF.LogService.ShowEx(ex, "Import Outlook message")
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Shows the dialog; False when the user cancels. On OK, contact is the chosen one and
    ''' account the account asked for a new contact (left Nothing when none is given).
    ''' </summary>
    Private Shared Function Confirm(ByVal uiProvider As IConvertOutlookMessageToActivityWorkerUIProvider, ByVal activity As ActivityData,
                                    ByRef contact As IActivityContainer, ByVal suggested As IActivityContainer, ByRef account As NameWithId?) As Boolean
        Using ui = uiProvider.CreateUI()
            ui.Activity = activity
            ui.Contact = contact
            ui.SuggestedCreateContact = suggested
            ui.NewContactRequested = contact Is Nothing AndAlso suggested IsNot Nothing
            If Not ui.Confirm() Then
                Return False
            End If
            contact = ui.Contact
            If ui.NewContactRequested AndAlso (ui.NewAccount.Id <> Guid.Empty OrElse Not String.IsNullOrEmpty(ui.NewAccount.Name)) Then
                account = ui.NewAccount
            End If
            Return True
        End Using
    End Function

    ''' <summary>
    ''' The registered dialog provider, given the main window and this thread's context; Nothing
    ''' when none is registered.
    ''' </summary>
    Private Shared Function GetUiProvider() As IConvertOutlookMessageToActivityWorkerUIProvider
        Dim uiProvider As IConvertOutlookMessageToActivityWorkerUIProvider = Nothing
        GCF.GetService(Of IConvertOutlookMessageToActivityWorkerUIProvider)(uiProvider, True)
        If uiProvider IsNot Nothing AndAlso WellaBexApp.MainForm IsNot Nothing Then
            uiProvider.InitializeUiThread(New UiProviderParameters With {
                .MainWindow = WellaBexApp.MainForm.Handle,
                .SynchronizationContext = Threading.SynchronizationContext.Current
            })
        End If
        Return uiProvider
    End Function

    Private Sub ReportError(ByVal subject As String, ByVal errorText As String)
        Dim text As String = String.Format("Outlook message '{0}' is not filed: {1}", subject, errorText)
        GCF.LogService.Log("{0}", text)
        If AutoCreateContact = ImportOutlookItemCreateContactMode.AskUser Then
            GCF.LogService.ShowWarning(text)
        End If
    End Sub

    ''' <summary>
    ''' The same EntryID always gives the same id (as the Outlook add-in files it); a message with
    ''' no EntryID gets a new one.
    ''' </summary>
    Private Shared Function ActivityIdOf(ByVal entryId As String) As Guid
        If String.IsNullOrEmpty(entryId) Then
            Return Guid.NewGuid()
        End If
        Using md5Hash = MD5.Create()
            Return New Guid(md5Hash.ComputeHash(Encoding.UTF8.GetBytes(entryId)))
        End Using
    End Function

    ''' <summary>
    ''' The record id at the end of a mailto: tag (e.g. "contact_" or "lead_" and 32 hex digits); Guid.Empty
    ''' without one.
    ''' </summary>
    Private Shared Function ContactIdOf(ByVal tag As String) As Guid
        If String.IsNullOrEmpty(tag) Then
            Return Guid.Empty
        End If
        Dim m As Match = Regex.Match(tag, "_([0-9a-fA-F]{32})\s*$")
        If Not m.Success Then
            Return Guid.Empty
        End If
        Return Guid.ParseExact(m.Groups(1).Value, "N")
    End Function

End Class
