' Exposes the running desktop application to other processes over WCF: it imports Outlook items
' through a conversion worker, reports the record the user is viewing, and reads or writes
' contacts and accounts as serializable snapshots. One instance serves all callers, and after a
' contact update every open form is refreshed on the main form's thread.
Imports WellaBex.BusinessLayer
Imports WellaBex.BusinessLayer.BusinessObjects
Imports System.ServiceModel
Imports WellaBex.Integration.Outlook.OutlookSync
Imports WellaBex.WCF
Imports System.ServiceModel.Description

''' <summary>
''' One shared instance handles one call at a time, and UseSynchronizationContext dispatches calls
''' through the synchronization context current when the host opens, so opening it on the UI thread
''' lets the methods below touch forms.
''' </summary>
<ServiceBehavior(ConcurrencyMode:=ConcurrencyMode.Single,
                 InstanceContextMode:=InstanceContextMode.Single,
                 UseSynchronizationContext:=True)> _
Public Class ClarityAppService
    Implements IClarityAppService

    ''' <summary>
    ''' Items that Preprocess answers are finished at once; the rest go as entry and store id pairs
    ''' to one batch call. Results come back grouped: for A, B, C with only B preprocessed, the
    ''' array holds B's result, then the batch results for A and C. Any exception is logged and
    ''' Nothing is returned.
    ''' </summary>
    Public Function ImportOutlookItems(items() As DataContracts.OutlookItemInfo) As DataContracts.ImportOutlookItemResult() Implements IClarityAppService.ImportOutlookItems
        Try
            Dim sync As ConvertOutlookMessageToActivityWorker = Nothing
            ' The same worker carries the contact creation mode into GetOutlookSelectedMessages.
            GCF.GetService(Of ConvertOutlookMessageToActivityWorker)(sync)

            '------------------------------------------------------
            If items Is Nothing Then
                ' Without items the choice of messages is left to GetOutlookSelectedMessages, with
                ' contact creation set to None.
                sync.AutoCreateContact = ImportOutlookItemCreateContactMode.None
                Return WellaBexApp.GetOutlookSelectedMessages(Nothing, sync)
            End If
            '------------------------------------------------------

            Dim remainItems As New List(Of DataContracts.OutlookItemId)
            Dim result As New List(Of DataContracts.ImportOutlookItemResult)
            For Each item In items
                Dim itemResult = sync.Preprocess(item)
                If itemResult Is Nothing Then
                    remainItems.Add(New DataContracts.OutlookItemId With {
                        .EntryId = item.EntryID,
                        .StoreId = item.StoreID
                         })
                Else
                    result.Add(itemResult)
                End If
            Next

            If remainItems.Any() Then
                ' Calls on a background thread get contact creation mode None, and calls on a
                ' foreground thread get AllowToCreate.
                If Threading.Thread.CurrentThread.IsBackground Then
                    sync.AutoCreateContact = ImportOutlookItemCreateContactMode.None
                Else
                    sync.AutoCreateContact = ImportOutlookItemCreateContactMode.AllowToCreate
                End If
                result.AddRange(WellaBexApp.GetOutlookSelectedMessages(remainItems.ToArray, sync))
            End If

            Return result.ToArray
            '------------------------------------------------------
        Catch ex As Exception
            GCF.LogService.Log(ex, "Import Outlook Items")
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Hosts this same instance at the given relative address under the IClarityAppService
    ''' contract.
    ''' </summary>
    Friend Function CreateServiceHost(ByVal relUrl As String) As System.ServiceModel.ServiceHost
        Return WcfHelper.CreateService(Me, relUrl, Nothing, GetType(IClarityAppService))
    End Function

    ''' <summary>
    ''' The default host uses the bare name. Otherwise the session id is appended, e.g. session
    ''' 2 gives "WellaBexMainApp2", so each Windows session gets its own address.
    ''' InvariantCulture keeps the suffix plain digits.
    ''' </summary>
    Public Function CreateServiceHost(ByVal isDefault As Boolean) As ServiceHost
        Dim suffix As String
        If isDefault Then
            suffix = ""
        Else
            Using curProc = System.Diagnostics.Process.GetCurrentProcess
                suffix = curProc.SessionId.ToString(Globalization.CultureInfo.InvariantCulture)
            End Using
        End If

        Return CreateServiceHost("WellaBexMainApp" & suffix)
    End Function

    Public Sub UpdateRecordingEmails(callerSession As Guid,
                                     attachments As LocalAttachment()) Implements IClarityAppService.UpdateRecordingEmails
    End Sub

    Public Function StartRecordingEmails(callerSession As Guid,
                                         Mark As DataContracts.ObjectMark,
                                         Subject As String, Body As String, dt As Date,
                                         EmailFrom() As EmailAddress, EmailTo() As EmailAddress,
                                         attachments As LocalAttachment()) _
                                             As Guid() Implements IClarityAppService.StartRecordingEmails
        Return Nothing
    End Function

    ''' <summary>
    ''' The active DataForm is asked first, then the main form's current content view if that gave
    ''' no value. Form.ActiveForm is Nothing while another application has focus, so calls from
    ''' outside usually reach the fallback.
    ''' </summary>
    Public Function GetActiveObjectMoniker() As UiApiActiveObjectMoniker Implements IClarityAppService.GetActiveObjectMoniker
        Dim activeDataForm = TryCast(Form.ActiveForm, DataForm)
        If activeDataForm IsNot Nothing Then
            GetActiveObjectMoniker = UiApiActiveObjectMoniker.Parse(activeDataForm.CurrentItem)
        Else
            GetActiveObjectMoniker = UiApiActiveObjectMoniker.Empty
        End If

        If GetActiveObjectMoniker.HasValue = False Then
            Dim currentMainForm = WellaBexApp.MainForm
            If currentMainForm IsNot Nothing Then
                Dim currentView = currentMainForm.CurrentContentView
                If currentView IsNot Nothing Then
                    GetActiveObjectMoniker = UiApiActiveObjectMoniker.Parse(currentView.CurrentItem)
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns one contact per id, in the same order; stubOnly chooses the skeleton fetch over the
    ''' full one.
    ''' </summary>
    Public Function GetContacts(ids() As Guid, stubOnly As Boolean) As UiApiContact() Implements IClarityAppService.GetContacts
        If stubOnly Then
            Return Array.ConvertAll(ids, AddressOf UiApiContact.FetchContactSkeleton)
        Else
            Return Array.ConvertAll(ids, AddressOf UiApiContact.FetchContactFull)
        End If
    End Function

    Public Function GetAccounts(ids() As Guid, stubOnly As Boolean) As UiApiAccount() Implements IClarityAppService.GetAccounts
        If stubOnly Then
            Return Array.ConvertAll(ids, AddressOf UiApiAccount.FetchSkeleton)
        Else
            Return Array.ConvertAll(ids, AddressOf UiApiAccount.FetchFull)
        End If
    End Function

    ''' <summary>
    ''' Writes the snapshot back, then refreshes all open forms so they show the change.
    ''' </summary>
    Public Sub UpdateContact(contactObj As UiApiContact) Implements IClarityAppService.UpdateContact
        contactObj.Update()
        ClarityAppService.RefreshUi()
    End Sub

    ''' <summary>
    ''' Walks the control tree depth first; an IRefreshable control reloads itself and its children
    ''' are skipped, so nested refreshable controls are not refreshed twice. Must run on the UI
    ''' thread.
    ''' </summary>
    Public Shared Sub RefreshUi(ByVal c As Control)
        If c.IsDisposed Then Return
        Dim refreshable = TryCast(c, IRefreshable)
        If refreshable IsNot Nothing Then
            refreshable.RefreshData()
        Else
            For Each cc As Control In c.Controls
                RefreshUi(cc)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Called from a service thread, this re-enters itself through MainForm.Invoke, which blocks
    ''' the caller until the refresh on the UI thread has finished.
    ''' </summary>
    Private Shared Sub RefreshUi()
        If WellaBexApp.MainForm.InvokeRequired Then
            WellaBexApp.MainForm.Invoke(New Action(AddressOf RefreshUi))
        Else
            For Each f As Form In System.Windows.Forms.Application.OpenForms
                RefreshUi(f)
            Next
        End If
    End Sub

End Class
