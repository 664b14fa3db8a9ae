' Shows the modal confirmation step used when an Outlook message is turned into an activity. The
' provider keeps the UI parameters given to its InitializeUiThread and passes them to each worker
' UI it creates, whose own InitializeUiThread does nothing with them. The caller fills the
' worker's properties and then calls Confirm. Confirm builds an activity through
' OutlookSyncUploadActivityFactory and shows LogActivityDataForm over the main window. On OK it
' writes the user's contact and account choices back into those same properties. The form is
' created with the worker UI and released when the worker is disposed.
Imports System.ComponentModel.Composition
Imports System.Windows.Forms
Imports WellaBex.Integration.Outlook.OutlookSync

<DefaultService(GetType(IConvertOutlookMessageToActivityWorkerUIProvider), True)> _
Public Class ConvertOutlookMessageToActivityWorkerUIProvider
    Implements IConvertOutlookMessageToActivityWorkerUIProvider

    Public Class ConvertOutlookMessageToActivityWorkerUI
        Implements IConvertOutlookMessageToActivityWorkerUI

        ''' <summary>
        ''' Win32 call used by Confirm to bring the main application window to the foreground just
        ''' before the modal dialog opens over it.
        ''' </summary>
        Private Declare Sub SwitchToThisWindow Lib "user32.dll" (ByVal hWnd As IntPtr, ByVal fAltTab As Boolean)

        Private logForm As LogActivityDataForm = New LogActivityDataForm()
        Public Property Activity As ActivityData Implements IConvertOutlookMessageToActivityWorkerUI.Activity

        ''' <summary>
        ''' Reads and writes go straight to the form, so a value set before Confirm is what the
        ''' dialog starts with, and a read afterwards returns the form's current selection.
        ''' </summary>
        Public Property ActivityTypeId As Guid
            Get
                Return logForm.ActivityTypeId
            End Get
            Set(value As Guid)
                logForm.ActivityTypeId = value
            End Set
        End Property

        Public Function Confirm() As Boolean Implements IConvertOutlookMessageToActivityWorkerUI.Confirm
            logForm.EnableContactCombo(True)
            logForm.TopMost = True
            ' CreateActivity also caches this activity against Me.Activity by reference. A later
            ' InsertEmail given the same ActivityData instance therefore saves this instance, as
            ' edited by the dialog, instead of building a new one.
            Dim newActivity As BusinessLayer.Activity = OutlookSyncUploadActivityFactory.CreateActivity(Me.Activity, Me.Contact)

            logForm.EnableContactCombo(True)

            ' The create-new option is offered only when there is a suggested contact. A stored
            ' NewContactRequested pre-selects it. A stored account is handed on only if it has an
            ' id or a name, because a default NameWithId has neither.
            If Me.SuggestedCreateContact IsNot Nothing Then
                logForm.EnableCreateNew(Me.SuggestedCreateContact.Name, Me.SuggestedCreateContact.CompanyName, False)
                If Me.NewContactRequested Then
                    logForm.SetCreateNew()
                End If
                If Me.NewAccount.Id <> Guid.Empty OrElse Not String.IsNullOrEmpty(Me.NewAccount.Name) Then
                    logForm.NewContactAccount = Me.NewAccount
                End If
            End If
            logForm.Text = "Log Activity"
            logForm.ActivityObject = newActivity
            Dim parentForm As Form = WellaBexApp.MainForm
            ' The main window is raised first so the topmost dialog appears in front of the user
            ' rather than behind Outlook.
            SwitchToThisWindow(parentForm.Handle, True)
            ' If neither create-new nor a combo contact is chosen, Contact keeps whatever value it
            ' had before Confirm.
            If logForm.ShowDialog(parentForm) = DialogResult.OK Then
                Me.NewContactRequested = logForm.IsNewContactSelected
                Me.NewAccount = logForm.NewContactAccount
                logForm.UpdateActivity(newActivity)
                If logForm.IsNewContactSelected Then
                    Me.Contact = Me.SuggestedCreateContact
                ElseIf logForm.SelectedComboContactId <> Guid.Empty Then
                    ' FindActiveContact returns Nothing when no active contact with a non-empty id
                    ' is found, so Contact can end up Nothing even after OK.
                    Me.Contact = OutlookSyncUploadActivityFactory.FindActiveContact(logForm.SelectedComboContactId)
                End If
                Return True
            End If
            ' Any result other than OK clears Contact, so a cancelled dialog leaves no contact for
            ' the caller to use.
            Me.Contact = Nothing
            Return False
        End Function

        Public Property Contact As IActivityContainer Implements IConvertOutlookMessageToActivityWorkerUI.Contact
        Public Property SuggestedCreateContact As IActivityContainer Implements IConvertOutlookMessageToActivityWorkerUI.SuggestedCreateContact

        Private disposedValue As Boolean

        ''' <summary>
        ''' The form is disposed only on an explicit Dispose call, and only the first time, since
        ''' the flag is set afterwards.
        ''' </summary>
        Protected Overridable Sub Dispose(ByVal disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    logForm.Dispose()
                End If
            End If
            Me.disposedValue = True
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        Public Sub InitializeUiThread(ByVal uiParameters As UiProviderParameters) Implements IConvertOutlookMessageToActivityWorkerUI.InitializeUiThread
        End Sub

        Public Property NewAccount As NameWithId Implements IConvertOutlookMessageToActivityWorkerUI.NewAccount
        Public Property NewContactRequested As Boolean Implements IConvertOutlookMessageToActivityWorkerUI.NewContactRequested
    End Class

    Private uiPars As UiProviderParameters

    Function CreateUI() As IConvertOutlookMessageToActivityWorkerUI Implements IConvertOutlookMessageToActivityWorkerUIProvider.CreateUI
        Dim ui As New ConvertOutlookMessageToActivityWorkerUI
        ui.InitializeUiThread(Me.uiPars)
        Return ui
    End Function

    Sub InitializeUiThread(ByVal uiParameters As UiProviderParameters) Implements IConvertOutlookMessageToActivityWorkerUIProvider.InitializeUiThread
        uiPars = uiParameters
    End Sub

    Public ReadOnly Property AlwaysAskUser As Boolean Implements IConvertOutlookMessageToActivityWorkerUIProvider.AlwaysAskUser
        Get
            ' True only while Shift is held at the moment the property is read. Only the Shift bit
            ' is masked, so Ctrl+Shift also counts.
            Return (Control.ModifierKeys And Keys.Shift) = Keys.Shift
        End Get
    End Property
End Class
