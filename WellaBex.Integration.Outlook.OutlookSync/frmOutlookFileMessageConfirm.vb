' Runs a modal dialog that asks the user which contact an activity should be filed against: the
' known contact, a suggested new contact (optionally tied to an account), or a contact picked from
' a search. Confirm fills the option texts, selects the first usable option and starts a
' background fetch of activity types before showing the dialog. Contact and account searches run
' on BackgroundWorkers whose completion handlers refill each combo box together with its parallel
' item list, so a combo index also indexes that list. On OK the chosen container is written back
' to Contact and the chosen activity type to Activity.
Option Strict On

Imports System.ComponentModel
Imports System.Threading
Imports WellaBex.CommonData
Imports WellaBex.Integration.OutlookSync

Public Class frmOutlookFileMessageConfirm

    ''' <summary>
    ''' Kept in enum order (Attach, Create, Choose), so a button's array index is its OptionContact
    ''' value.
    ''' </summary>
    Private ReadOnly optionButtons As RadioButton()

    Public Sub New()
        InitializeComponent()
        optionButtons = New RadioButton() {optionAttachExisting, optionCreateNew, optionSelectExisting}
        _syncCtx = SynchronizationContext.Current
    End Sub

    Friend Property Activity As ActivityData

    Friend Property UIParameters As UiProviderParameters

    ''' <summary>
    ''' An index within the list returns the fetched account; otherwise the typed text is trimmed
    ''' and returned with Guid.Empty, so free text that matches no fetched account still has a name.
    ''' </summary>
    Friend ReadOnly Property SelectedNewAccount As NameWithId

        Get
            Dim i As Integer = cmbNewContactAccount.SelectedIndex
            If i >= 0 AndAlso i < accountComboItems.Count Then
                Return accountComboItems(i)
            Else
                Return New NameWithId(cmbNewContactAccount.Text.Trim, Guid.Empty)
            End If
        End Get

    End Property

    ''' <summary>
    ''' Activity, UIParameters, Contact and SuggestedCreateContact must be set before this call.
    ''' ShowDialog blocks, so the activity type fetch started just before it completes while the
    ''' dialog is open.
    ''' </summary>
    Friend Sub Confirm()

        EnableOption(Contact, Me.optionAttachExisting, Me.txtAttachExisting)
        EnableOption(SuggestedCreateContact, Me.optionCreateNew, Me.txtCreateNew)

        Me.txtSubject.Text = Activity.Subject
        Me.txtNotes.Text = Activity.Body
        SelectedOption = OptionContact.Attach
        ' Wraps the raw main window handle so it can serve as the dialog's owner.
        Dim owner As IWin32Window = New WindowByPtr() With {.WinPtr = UIParameters.MainWindow}
        bgFetchActivityData.RunWorkerAsync()
        Me.ShowDialog(owner)

    End Sub

    ''' <summary>
    ''' A missing container disables its radio button and text box and leaves the text as it was.
    ''' </summary>
    Private Shared Sub EnableOption(contact As IActivityContainer, radio As RadioButton, txt As TextBox)
        Dim enabled As Boolean = Not contact Is Nothing
        radio.Enabled = enabled
        txt.Enabled = enabled
        If enabled Then
            txt.Text = frmOutlookFileMessageConfirm.GetText(contact)
        End If
    End Sub

    ''' <summary>
    ''' Lead text is the name, or the email when there is no name; the company follows after a comma
    ''' and the email in parentheses. Name N, company C, email E gives "N, C (E)"; with no name it
    ''' gives "E, C", because the email is cleared once it has been used as the lead.
    ''' </summary>
    Private Shared Function GetText(contact As IActivityContainer) As String
        Dim companyStr As String
        Dim emailStr As String
        Dim sb As New System.Text.StringBuilder()
        Dim nameStr = contact.Name
        emailStr = contact.Email
        If Not String.IsNullOrEmpty(nameStr) Then
            sb.Append(nameStr)
        ElseIf Not String.IsNullOrEmpty(emailStr) Then
            sb.Append(emailStr)
            emailStr = Nothing
        End If
        companyStr = contact.CompanyName
        If Not String.IsNullOrEmpty(companyStr) Then
            sb.Append(", ")
            sb.Append(companyStr)
        End If
        If Not String.IsNullOrEmpty(emailStr) Then
            sb.Append(" (")
            sb.Append(emailStr)
            sb.Append(")")
        End If
        Return sb.ToString
    End Function

    ''' <summary>
    ''' A known account id fills the combo with just that account and selects it; a name with no id
    ''' starts an account search; with neither, only the option changes.
    ''' </summary>
    Public Sub SetCreateNewContactMode(requestedAccount As NameWithId)
        SelectedOption = OptionContact.Create
        If requestedAccount.Id <> Guid.Empty Then
            SetAccountCombo(New NameWithId() {requestedAccount})
            If Me.cmbNewContactAccount.Items.Count > 0 Then Me.cmbNewContactAccount.SelectedIndex = 0
        ElseIf Not String.IsNullOrEmpty(requestedAccount.Name) Then
            Me.RunPopulateAccounts(requestedAccount.Name)
        End If
    End Sub

    Public Enum OptionContact
        Attach
        Create
        Choose
    End Enum

    ''' <summary>
    ''' Getter: FindIndex gives -1 when no button is checked, and that value matches no case in
    ''' SelectedContact, which then returns Nothing.
    ''' </summary>
    Private Property SelectedOption As OptionContact
        Get
            Return CType(Array.FindIndex(optionButtons, Function(x) x.Checked), OptionContact)
        End Get
        Set(value As OptionContact)
            ' Falls back to Choose. Attach when Contact is Nothing becomes Create if a suggestion
            ' exists, else Choose; Create without a suggestion also ends at Choose.
            Dim checkIndex = 2
            If value = OptionContact.Attach AndAlso Me.Contact IsNot Nothing Then
                checkIndex = 0
            ElseIf value <> OptionContact.Choose AndAlso Me.SuggestedCreateContact IsNot Nothing Then
                checkIndex = 1
            End If
            For i As Integer = 0 To optionButtons.Length - 1
                Dim _option = optionButtons(i)
                ' Only buttons whose state changes are written, so the CheckedChanged handlers
                ' that set this property again see no further change and stop.
                If i = checkIndex Then
                    _option.Checked = True
                ElseIf _option.Checked Then
                    _option.Checked = False
                End If
            Next
            Me.EnableOk()
        End Set
    End Property

    Private ReadOnly contactComboItems As New List(Of IActivityContainer)

    Private ReadOnly accountComboItems As New List(Of NameWithId)

    ''' <summary>
    ''' Choose reads the existing-contact combo by index; the "please wait" placeholder has no entry
    ''' in contactComboItems, so it yields Nothing.
    ''' </summary>
    Private ReadOnly Property SelectedContact As IActivityContainer
        Get
            Select Case SelectedOption
                Case OptionContact.Attach
                    Return Contact
                Case OptionContact.Create
                    Return SuggestedCreateContact
                Case OptionContact.Choose
                    Dim i As Integer = Me.cmbExistingContacts.SelectedIndex
                    If i >= 0 AndAlso i < contactComboItems.Count Then
                        Return contactComboItems(i)
                    End If
            End Select
            Return Nothing
        End Get
    End Property

    Friend Property Contact As IActivityContainer

    Friend Property SuggestedCreateContact As IActivityContainer


    Private Sub optionSelectExisting_CheckedChanged(sender As Object, e As EventArgs) Handles optionSelectExisting.CheckedChanged
        If Me.optionSelectExisting.Checked Then
            Me.SelectedOption = OptionContact.Choose
        End If
        Me.pnlExistingContact.Enabled = Me.optionSelectExisting.Checked
    End Sub

    ''' <summary>
    ''' A second request while a search is running is ignored. The placeholder is added to the combo
    ''' only, leaving the parallel list empty until results arrive.
    ''' </summary>
    Private Sub RunPopulateContacts()
        If Not bgFetchContacts.IsBusy Then
            Me.btnSearchContact.Enabled = False
            Me.contactComboItems.Clear()
            cmbExistingContacts.Items.Clear()
            cmbExistingContacts.Items.Add("Please wait while we're populating choices")
            bgFetchContacts.RunWorkerAsync(Me.cmbExistingContacts.Text)
        End If
    End Sub

    Private Sub RunPopulateAccounts(search As String)
        If Not Me.bgFetchAccounts.IsBusy Then
            Me.btnSearchAccount.Enabled = False
            Me.accountComboItems.Clear()
            Me.cmbNewContactAccount.Items.Clear()
            bgFetchAccounts.RunWorkerAsync(search)
        End If
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' The account rule applies only to Create without "No account"; a blank name, fetched or
        ' typed, stops the close and opens the account list.
        If (Me.optionCreateNew.Checked AndAlso Not Me.chkNoAccount.Checked) AndAlso String.IsNullOrWhiteSpace(SelectedNewAccount.Name) Then
            Me.cmbNewContactAccount.Focus()
            Me.cmbNewContactAccount.DroppedDown = True
            MessageBox.Show(Me, "Select an account, or check 'No account' to create a new contact with no account", Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        Dim selected As IActivityContainer = Me.SelectedContact
        ' With nothing selected, OK runs a contact search with the combo's current text instead of
        ' closing.
        If (Not selected Is Nothing) Then
            Me.Contact = selected
            Me.Activity.ActivityTypeId = ActivityTypeId
            Me.DialogResult = DialogResult.OK
            Me.Close()
        Else
            RunPopulateContacts()
        End If
    End Sub

    ''' <summary>
    ''' Exceptions are stored as the result rather than thrown, so the completion handler reports
    ''' every failure in one place.
    ''' </summary>
    Private Sub bgFetchContacts_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgFetchContacts.DoWork
        Try
            Dim factory As IOutlookSyncUploadActivityFactory = Nothing
            GCF.GetService(Of IOutlookSyncUploadActivityFactory)(factory)
            e.Result = factory.GetMatchingContacts(TryCast(e.Argument, String))
        Catch ex As Exception
            e.Result = ex
        End Try
    End Sub

    Private Sub bgFetchContacts_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgFetchContacts.RunWorkerCompleted
        ' The button is guarded because completion can arrive after the dialog has been closed and
        ' disposed.
        If (Not Me.IsDisposed) Then
            Me.btnSearchContact.Enabled = True
        End If
        Dim ex = e.Error
        If ex Is Nothing Then ex = TryCast(e.Result, Exception)
        If Not ex Is Nothing Then
            GCF.LogService.ShowEx(ex, "")
        End If
        ' A result that is not a container array leaves the placeholder in the combo. Entries
        ' whose display text is empty are skipped in both lists so their indexes stay matched.
        Dim contacts = TryCast(e.Result, IActivityContainer())
        If contacts IsNot Nothing Then
            Me.contactComboItems.Clear()
            Me.cmbExistingContacts.Items.Clear()
            For Each contact As IActivityContainer In contacts
                If contact IsNot Nothing Then
                    Dim contactStr = GetText(contact)
                    If Not String.IsNullOrEmpty(contactStr) Then
                        Me.contactComboItems.Add(contact)
                        Me.cmbExistingContacts.Items.Add(contactStr)
                    End If
                End If
            Next
            Me.cmbExistingContacts.DroppedDown = True
        End If
    End Sub


    Private Sub optionAttachExisting_CheckedChanged(sender As Object, e As EventArgs) Handles optionAttachExisting.CheckedChanged
        If Me.optionAttachExisting.Checked Then
            Me.SelectedOption = OptionContact.Attach
        End If
    End Sub

    Private Sub optionCreateNew_CheckedChanged(sender As Object, e As EventArgs) Handles optionCreateNew.CheckedChanged
        If Me.optionCreateNew.Checked Then
            Me.SelectedOption = OptionContact.Create
        End If
        Me.pnlNewContactAccount.Enabled = Me.optionCreateNew.Checked
        Me.lblNewContactAccount.Enabled = Me.optionCreateNew.Checked
    End Sub

    Private Sub cmbExistingContacts_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbExistingContacts.SelectedIndexChanged
        Me.EnableOk()
    End Sub

    Private Sub EnableOk()
        Me.btnOk.Enabled = Me.SelectedContact IsNot Nothing
    End Sub

    ''' <summary>
    ''' While the contact combo has focus, Enter runs a search instead of pressing OK; Leave
    ''' restores OK.
    ''' </summary>
    Private Sub cmbExistingContacts_Enter(sender As Object, e As EventArgs) Handles cmbExistingContacts.Enter
        Me.AcceptButton = Me.btnSearchContact
    End Sub

    Private Sub cmbExistingContacts_Leave(sender As Object, e As EventArgs) Handles cmbExistingContacts.Leave
        Me.AcceptButton = Me.btnOk
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearchContact.Click
        Me.RunPopulateContacts()
    End Sub

    Private Sub bgFetchActivityData_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bgFetchActivityData.DoWork
        Try
            Dim factory As IOutlookSyncUploadActivityFactory = Nothing
            GCF.GetService(Of IOutlookSyncUploadActivityFactory)(factory)
            e.Result = factory.GetAvailableActivityTypes()
        Catch ex As Exception
            e.Result = ex
        End Try
    End Sub

    Private _activityTypeId As Guid

    ''' <summary>
    ''' Items.Clear resets SelectedIndex to -1, so ActivityTypeId reads the stored _activityTypeId
    ''' during the loop. The first item with that id is selected, otherwise item 0: stored id equal
    ''' to the third item's id selects index 2, and no match selects 0. An empty or failed result
    ''' leaves the combo unchanged.
    ''' </summary>
    Private Sub bgFetchActivityData_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bgFetchActivityData.RunWorkerCompleted
        Dim activityTypes = TryCast(e.Result, CNamedObject())
        If activityTypes IsNot Nothing AndAlso activityTypes.Length > 0 Then
            Me.cmbActivityTypes.Enabled = True
            Me.cmbActivityTypes.Items.Clear()
            Dim selectedDropDownIndex As Integer = -1
            For Each activityType In activityTypes
                Dim itemIndex = Me.cmbActivityTypes.Items.Add(New ActivityTypeWrapper With {.Id = activityType.Id, .Name = activityType.Name})
                If selectedDropDownIndex < 0 AndAlso activityType.Id = Me.ActivityTypeId Then selectedDropDownIndex = itemIndex
            Next
            Me.cmbActivityTypes.SelectedIndex = Math.Max(0, selectedDropDownIndex)
        End If
    End Sub

    ''' <summary>
    ''' ToString returns Name so the combo shows the type's name.
    ''' </summary>
    Public Structure ActivityTypeWrapper
        Public Name As String
        Public Id As Guid
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Structure

    ''' <summary>
    ''' Getter prefers the combo's selection when the combo is enabled and the selected id is not
    ''' empty, otherwise the stored value. Setter always stores the value and selects a matching
    ''' item when the combo is enabled; with no match the selection stays as it was.
    ''' </summary>
    Public Property ActivityTypeId As Guid
        Get
            If Me.cmbActivityTypes.Enabled AndAlso Me.cmbActivityTypes.SelectedIndex >= 0 Then
                Dim activityType = CType(Me.cmbActivityTypes.Items(Me.cmbActivityTypes.SelectedIndex), ActivityTypeWrapper)
                If activityType.Id <> Guid.Empty Then Return activityType.Id
            End If
            Return _activityTypeId
        End Get
        Set(value As Guid)
            _activityTypeId = value
            If Me.cmbActivityTypes.Enabled Then
                For i As Integer = 0 To Me.cmbActivityTypes.Items.Count - 1
                    Dim actType = CType(Me.cmbActivityTypes.Items(i), ActivityTypeWrapper)
                    If actType.Id = value Then
                        Me.cmbActivityTypes.SelectedIndex = i
                        Exit For
                    End If
                Next
            End If
        End Set
    End Property

    Private _syncCtx As SynchronizationContext


    Private Sub btnSearchAccount_Click(sender As Object, e As EventArgs) Handles btnSearchAccount.Click
        Me.RunPopulateAccounts(Me.cmbNewContactAccount.Text)
    End Sub

    Private Sub bgFetchAccounts_DoWork(sender As Object, e As DoWorkEventArgs) Handles bgFetchAccounts.DoWork
        Try
            Dim factory As IOutlookSyncUploadActivityFactory = Nothing
            GCF.GetService(Of IOutlookSyncUploadActivityFactory)(factory)
            e.Result = factory.GetMatchingAccounts(TryCast(e.Argument, String))
        Catch ex As Exception
            e.Result = ex
        End Try
    End Sub

    Private Sub bgFetchAccounts_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles bgFetchAccounts.RunWorkerCompleted
        If (Not Me.IsDisposed) Then
            Me.btnSearchAccount.Enabled = True
        End If
        Dim ex = e.Error
        If ex Is Nothing Then ex = TryCast(e.Result, Exception)
        If Not ex Is Nothing Then
            GCF.LogService.ShowEx(ex, "")
        End If
        ' Failures reach this point with a result that is an exception, so the cast gives Nothing
        ' and the account combo keeps its items.
        Dim accounts = TryCast(e.Result, NameWithId())
        If (Not accounts Is Nothing) Then
            SetAccountCombo(accounts)
            Me.cmbNewContactAccount.DroppedDown = True
        End If
    End Sub

    ''' <summary>
    ''' Both lists are cleared and then filled together, and accounts with an empty name are dropped
    ''' from both, so SelectedNewAccount can use a combo index directly.
    ''' </summary>
    Private Sub SetAccountCombo(result As NameWithId())
        Me.accountComboItems.Clear()
        Me.cmbNewContactAccount.Items.Clear()
        For Each account In result
            Dim accountName = account.Name
            If Not String.IsNullOrEmpty(accountName) Then
                Me.accountComboItems.Add(account)
                Me.cmbNewContactAccount.Items.Add(accountName)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Disabling account entry matches the OK check, which skips the account requirement when "No
    ''' account" is checked.
    ''' </summary>
    Private Sub chkNoAccount_CheckedChanged(sender As Object, e As EventArgs) Handles chkNoAccount.CheckedChanged
        Dim enabled = Not Me.chkNoAccount.Checked
        Me.cmbNewContactAccount.Enabled = enabled
        Me.btnSearchAccount.Enabled = enabled
    End Sub

    ''' <summary>
    ''' Gives a raw window handle the IWin32Window shape that ShowDialog needs for an owner.
    ''' </summary>
    Private Structure WindowByPtr
        Implements IWin32Window
        Public Property WinPtr As IntPtr Implements IWin32Window.Handle
    End Structure

End Class
