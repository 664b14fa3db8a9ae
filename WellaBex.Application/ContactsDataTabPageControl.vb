' Backs the contacts tab page by building its edit or create form and producing new contacts for
' it. GetDataForm titles the form by mode. GetNewItem makes an interactive contact and links it to
' an account taken from the hosting form: from an AccountsDataForm, its currently bound account;
' from MainForm, the current content item if it carries an account id.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData

Partial Public Class ContactsDataTabPageControl
    Inherits DataTabPageControl

    Private _prvNewItem As Contact

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Overrides Function GetDataForm(ByVal mode As DataFormMode, _
        ByVal obj As Object) As DataForm

        Dim frm As New ContactsDataForm(mode)

        If mode = DataFormMode.Edit Then
            frm.Text = "Edit Contacts"
        Else
            frm.Text = "New Contact"
        End If
        ' The account combo is set to label-only in both modes; obj is not used here.
        frm.ContactMainDataControl1.cmbAccount.ShowLabelOnly(Nothing)

        Return frm

    End Function

    Protected Overrides ReadOnly Property OwnObjectTypeID() As ObjectTypeID
        Get
            Return ObjectTypeID.ContactID
        End Get
    End Property

#Region "New Account"

    Friend Overrides Function GetNewItem() As ICslaTransition

        Dim newContact As Contact = Contact.NewContact()

        newContact.IsInteractive = True

        ' Is compares exact types, so a form derived from AccountsDataForm or MainForm takes
        ' neither branch and the contact gets no account.
        If Me.ParentForm.GetType Is GetType(AccountsDataForm) Then
            Dim frm As AccountsDataForm = DirectCast(Me.ParentForm, WellaBex.Application.AccountsDataForm)
            Dim acc As Account = CType(frm.BindingContext(frm.DataSource).Current, Account)

            If Not acc Is Nothing Then
                ' isNew is read before any save, so the flag passed to SetAccount reflects the
                ' state before saving.
                Dim isNew As Boolean = acc.IsNew()

                ' A new account is saved first so the contact is linked to a saved account id.
                If isNew Then acc.SaveObject()

                newContact.SetAccount(acc.AccountId, isNew)
            End If

        ElseIf Me.ParentForm.GetType Is GetType(MainForm) Then
            Dim obj As Object = UIUtils.GetCurrentContentItem(Me)
            If obj IsNot Nothing Then
                Try
                    ' Only items implementing IAccountRefObject supply an account, and their flag
                    ' is always True; an exception here leaves the contact unlinked.
                    If TypeOf obj Is IAccountRefObject Then
                        newContact.SetAccount(CType(obj, IAccountRefObject).AccountId, True)
                    End If
                Catch
                End Try
            End If
        End If

        _prvNewItem = newContact
        Return newContact

    End Function

#End Region

    Private Sub GridEX_LinkClicked(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.ColumnActionEventArgs) Handles GridEX.LinkClicked

    End Sub
End Class
