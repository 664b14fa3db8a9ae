Imports WellaBex.CommonData

''' <summary>
''' The filing dialog of the Outlook add-in (frmOutlookFileMessageConfirm) behind
''' IConvertOutlookMessageToActivityWorkerUI: Confirm shows it for one message, over the host window
''' given by InitializeUiThread, and copies the user's choice back.
''' </summary>
<DefaultService(GetType(IConvertOutlookMessageToActivityWorkerUI))>
Public Class ConvertOutlookMessageToActivityWorkerUI
    Implements IConvertOutlookMessageToActivityWorkerUI

    Private ReadOnly form As New frmOutlookFileMessageConfirm()
    Private uiParameters As UiProviderParameters

    Public Property Activity As ActivityData Implements IConvertOutlookMessageToActivityWorkerUI.Activity
    Public Property Contact As IActivityContainer Implements IConvertOutlookMessageToActivityWorkerUI.Contact
    Public Property SuggestedCreateContact As IActivityContainer Implements IConvertOutlookMessageToActivityWorkerUI.SuggestedCreateContact
    Public Property NewContactRequested As Boolean Implements IConvertOutlookMessageToActivityWorkerUI.NewContactRequested
    Public Property NewAccount As NameWithId Implements IConvertOutlookMessageToActivityWorkerUI.NewAccount

    Public Sub InitializeUiThread(ByVal uiParameters As UiProviderParameters) Implements IUiObject.InitializeUiThread
        Me.uiParameters = uiParameters
    End Sub

    ''' <summary>
    ''' False when the user cancels; then Contact is Nothing. On OK, Contact is the chosen contact,
    ''' NewContactRequested tells whether it is the suggested new one, and NewAccount is its account
    ''' (empty with "No account").
    ''' </summary>
    Public Function Confirm() As Boolean Implements IConvertOutlookMessageToActivityWorkerUI.Confirm
        form.Activity = Me.Activity
        form.Contact = Me.Contact
        form.SuggestedCreateContact = Me.SuggestedCreateContact
        form.UIParameters = Me.uiParameters
        If Me.NewContactRequested Then
            form.SetCreateNewContactMode(Me.NewAccount)
        End If
        form.Confirm()
        If form.DialogResult <> DialogResult.OK Then
            Me.Contact = Nothing
            Return False
        End If
        Me.Contact = form.Contact
        Me.NewContactRequested = form.Contact IsNot Nothing AndAlso form.Contact Is Me.SuggestedCreateContact
        Me.NewAccount = If(form.chkNoAccount.Checked, New NameWithId(), form.SelectedNewAccount)
        Return True
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub
End Class
