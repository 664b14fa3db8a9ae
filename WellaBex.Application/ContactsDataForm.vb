' Edits a single contact or a group of contacts. The form decides whether the current contact may
' be edited, binds the contact's properties to the main data control, the field list control and
' the tabs control, and checks the input before it is saved. OnLoad registers the validation rules
' that ValidateData later runs, so ValidateData depends on OnLoad having run first. Group edit and
' advanced search flags are copied onto the main data control whenever they are set. Group edit
' leaves out the per-contact bindings, the tabs, the creation of a new account and the defaulting
' of the owner.
Imports WellaBex.BusinessLayer
Imports WellaBex.CommonData.ObjectTypeID
Imports WellaBex.CommonData.CentralDataPlug
Imports WellaBex.CommonData
Imports WellaBex.BusinessLayer.Services.ContactService
Imports WellaBex.CommonData.AsyncOperations
Imports WellaBex.CommonData.ExceptionHandling

Public Class ContactsDataForm

    Protected Overrides Function CanEditCurrentItem() As Boolean
        ' Without access to the module identified by ContactID, dataObject stays Nothing and the
        ' function returns False.
        Dim dataObject As Contact = If(WellaBexApp.HasAccessToModule(ContactID), DirectCast(CurrentItem, Contact), Nothing)
        ' Any one of three cases allows editing: advanced search mode, an unsaved new contact, or
        ' Settings reporting the user as an owner under the Coordinators ownership mode.
        If dataObject IsNot Nothing AndAlso (IsAdvancedSearch OrElse (dataObject.IsNew OrElse (Settings.IsOwner(dataObject, CommonData.DataManagement.OwnershipMode.Coordinators)))) Then
            Return True
        End If
        Return False
    End Function

    Protected Overrides Sub UpdateEditable(ByVal canEdit As Boolean)
        ContactMainDataControl1.Enabled = canEdit
        ContactFieldListEditControl1.Enabled = canEdit
        ' The tabs control is switched through SetEditable, while the other two controls use
        ' Enabled.
        ContactDataTabsControl1.SetEditable(canEdit)
    End Sub

    Public Sub New(ByVal editmode As DataFormMode)
        MyBase.New(editmode)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Me.EditMode = DataFormMode.AddNew Then
            ' Only AddNew mode flags the main control as new; Edit mode leaves the flag as it is.
            ContactMainDataControl1.IsNew = True
        End If
        uipBottom.Closed = False
    End Sub

    Protected Overrides Function GetDefaultSettings() As FormSettings
        Dim res As New FormSettings
        res.Size = My.Settings.ContactFormSize
        Return res
    End Function

    Public Sub New(ByVal editmode As DataFormMode, ByVal tabEnabled As Boolean)
        Me.New(editmode)
        ' This runs after the chained constructor, so InitializeComponent has already created
        ' uipBottom.
        uipBottom.Enabled = tabEnabled
    End Sub

    Protected Overrides ReadOnly Property FormLayoutRevision() As String
        Get
            Return "2011-06-28"
        End Get
    End Property

#Region " Data handling "
    ''' <summary>
    ''' Assigned in OnLoad; ValidateData calls Validate on it, so it must not run before the form
    ''' has loaded.
    ''' </summary>
    Private validationService As UiValidationService(Of CContact)
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        Me.CreateValidationService(validationService)
        ' The same text box is registered under two rule names, so both rules are checked against
        ' the full name.
        validationService.AddControl(ContactMainDataControl1.txtContact, "EditableFullName")
        validationService.AddControl(ContactMainDataControl1.txtContact, "UniqueFullName")
    End Sub

    Protected Overrides Sub OnDataSourceChangedInner()
        ' The child control shares the form's BindingContext, so its bindings follow the same
        ' current item as the form.
        ContactMainDataControl1.BindingContext = BindingContext

        AddBinding(ContactMainDataControl1.txtSalutation, "Text", "Salutation")
        AddBinding(ContactMainDataControl1.txtContact, "Text", "FullName")
        AddBinding(ContactMainDataControl1.txtTitle, "Text", "Title")
        ' The phone fields are bound directly in group edit, or when there is no multi-coordinate
        ' phone handler. Otherwise they are left unbound here, and only the unconditional Coords
        ' binding below reaches the control.
        If IsGroupEdit OrElse Not (ContactMainDataControl1.CoordHandlerPhone IsNot Nothing AndAlso ContactMainDataControl1.CoordHandlerPhone.IsMultiCoord) Then
            AddBinding(ContactMainDataControl1.txtPhone, "Text", "Phone")
            AddBinding(ContactMainDataControl1.txtPhoneExt, "Text", "PhoneExt")
        End If
        AddBinding(ContactMainDataControl1.cmbOwner, "SelectedUserId", "OwnerId")
        If IsGroupEdit OrElse Not (ContactMainDataControl1.CoordHandlerMobile IsNot Nothing AndAlso ContactMainDataControl1.CoordHandlerMobile.IsMultiCoord) Then
            AddBinding(ContactMainDataControl1.txtMobile, "Text", "Mobile")
        End If
        If IsGroupEdit OrElse Not (ContactMainDataControl1.CoordHandlerFax IsNot Nothing AndAlso ContactMainDataControl1.CoordHandlerFax.IsMultiCoord) Then
            AddBinding(ContactMainDataControl1.txtFax, "Text", "Fax")
        End If
        If IsGroupEdit OrElse Not (ContactMainDataControl1.CoordHandlerEmail IsNot Nothing AndAlso ContactMainDataControl1.CoordHandlerEmail.IsMultiCoord) Then
            AddBinding(ContactMainDataControl1.txtEmail, "Text", "Email")
        End If
        If IsGroupEdit OrElse Not (ContactMainDataControl1.CoordHandlerAddress IsNot Nothing AndAlso ContactMainDataControl1.CoordHandlerAddress.IsMultiCoord) Then
            AddBinding(ContactMainDataControl1.AddressBox1, "DefaultAddress", "DefaultAddress")
        End If
        AddBinding(ContactMainDataControl1, "Coords", "Coords")
        AddBinding(ContactMainDataControl1.cmbAccount, "SelectedId", "AccountId")
        AddBinding(ContactMainDataControl1.ContactType1CheckedComboBox1, "DataSource", "ContactTypes1")
        AddBinding(ContactMainDataControl1.ContactType2CheckedComboBox1, "DataSource", "ContactTypes2")

        AddBinding(ContactMainDataControl1.LeadBox, "Value", "LeadID")
        AddBinding(ContactMainDataControl1.LeadSourcesComboBox, "SelectedId", "LeadSourceID")

        AddBinding(ContactFieldListEditControl1, "DataSource", "DetailDatas")

        ' The checkboxes and the tracking load belong to one contact and are skipped in group
        ' edit.
        If Not IsGroupEdit Then
            AddBinding(ContactMainDataControl1.cbIsPrimaryContact, "Checked", "IsPrimaryContact")
            AddBinding(ContactMainDataControl1.cbOptOutFromMassMail, "Checked", "OptOutFromMassMail")
            AddBinding(ContactMainDataControl1.cbOLSync, "Checked", "SyncToOutlookLocal")
            If Me.DataSource IsNot Nothing AndAlso TypeOf Me.DataSource Is ITrackable Then
                DirectCast(Me.DataSource, ITrackable).LoadTrackingObject()
            End If
        End If

        If Not IsGroupEdit Then
            ContactDataTabsControl1.DataSource = Me.DataSource
            ContactDataTabsControl1.BindingContext = BindingContext
            ' DataSource and BindingContext are assigned before BindCustomTabs, so the custom tabs
            ' bind against the current contact.
            ContactDataTabsControl1.BindCustomTabs()
        End If
    End Sub

#End Region

    Public Overrides Property IsGroupEdit() As Boolean
        Get
            Return MyBase.IsGroupEdit
        End Get
        Set(ByVal value As Boolean)
            MyBase.IsGroupEdit = value
            ' Mirroring the flag keeps the main control's group-edit behaviour consistent with the
            ' form.
            ContactMainDataControl1.IsGroupEdit = value
        End Set
    End Property

    Public Overrides Property IsAdvancedSearch() As Boolean
        Get
            Return MyBase.IsAdvancedSearch
        End Get
        Set(ByVal value As Boolean)
            MyBase.IsAdvancedSearch = value
            ContactMainDataControl1.IsAdvancedSearch = value
        End Set
    End Property

    Public Overrides Function ValidateData() As Boolean

        Dim result As Boolean = True

        ' A new account is created when text was typed that matches no listed account, in
        ' single-contact Edit mode. For example, typing a name missing from the list leaves
        ' SelectedId as Guid.Empty with non-empty text. An account with that name is then saved,
        ' and the contact is linked to it.
        If Not String.IsNullOrEmpty(ContactMainDataControl1.cmbAccount.Text.Trim()) AndAlso _
            ContactMainDataControl1.cmbAccount.SelectedId.Equals(Guid.Empty) AndAlso _
            Not IsGroupEdit AndAlso _
            EditMode = DataFormMode.Edit Then
            'new account
            Dim newAccount As WellaBex.BusinessLayer.Account = BusinessLayer.Account.NewAccount()
            newAccount.CoreName = ContactMainDataControl1.cmbAccount.Text
            newAccount.GetPrimaryBranch()

            newAccount.ApplyEdit()
            ' The account is saved before the validation service runs, so it stays saved even if
            ' validation then returns False.
            newAccount.Save()
            ''update Account dropdowns
            If WellaBexApp.MainForm.CurrentContentView IsNot Nothing Then
                WellaBexApp.MainForm.CurrentContentView.UpdateDropDownColumns(True)
            End If
            ' Rebinding lets the combo list the new account before the contact takes its id.
            ContactMainDataControl1.cmbAccount.Rebind()

            Dim contact As Contact = CType(CurrentItem, Contact)
            contact.SetAccount(newAccount.AccountId)
        End If

        If Not validationService.Validate Then
            Return False
        End If

        ' Group edit returns True here, without defaulting the owner.
        If IsGroupEdit Then Return result

        If validationService.ValidationParameters.IsAdvancedMode = False Then


            Try
                Dim thisContact As Contact = DirectCast(BindingContext(Me.DataSource).Current, Contact)
                ' A contact with neither an account nor an owner gets the current user as owner,
                ' on both the combo and the object.
                If ContactMainDataControl1.cmbAccount.SelectedId = Guid.Empty AndAlso _
                       ContactMainDataControl1.cmbOwner.SelectedUserId = Guid.Empty Then

                    ContactMainDataControl1.cmbOwner.SelectedUserId = ConnectionManager.UserId
                    Try
                        thisContact.OwnerID = ConnectionManager.UserId
                    Catch
                        ''nothing here else it would not permit setting to noOwner
                    End Try

                End If
            Catch
                ' Any other failure, such as the current item not being a Contact, makes
                ' validation return False.
                result = False
            End Try
        End If
        Return result
    End Function

End Class
