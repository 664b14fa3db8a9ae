' Edit form for a lead record that binds the fields of its lead control to properties of the data
' source. It also decides, from module permission and ownership, whether the current lead may be
' edited. In group edit mode it adds a no-change owner entry and a nullable status, leaves the
' custom tabs unbound, and skips validation. Otherwise validation requires a company name, a
' contact or an email. The form size is saved when the form closes.
Imports WellaBex.BusinessLayer

''' <summary>
''' This class represents the UI to edit a single lead. 
''' </summary>
''' <remarks></remarks>
Public Class LeadsDataForm

    Public Sub New(editmode As DataFormMode)
        MyBase.New(editmode)

        Me.MoveFocus = True

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Private WithEvents currentLead As Lead

#Region "Component Methods"
    Public Sub UpdateReadOnlyFields()

    End Sub
#End Region

#Region "DataForm Implementation"
    Protected Overrides Function GetControlToFocus() As Control
        ' The company name box receives the initial focus.
        Return Me.LeadDataControl1.txtCompanyName
    End Function

    ''' <summary>
    ''' Performs all controls binding.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub OnDataSourceChangedInner()
        ' Each AddBinding ties a control property to the named property of DataSource; the combo
        ' boxes bind their SelectedId to ID fields.
        AddBinding(LeadDataControl1.txtCompanyName, "Text", "CompanyName")
        AddBinding(LeadDataControl1.txtContact, "Text", "FullName")
        AddBinding(LeadDataControl1.txtTitle, "Text", "Title")
        AddBinding(LeadDataControl1.txtSalutation, "Text", "Salutation")

        AddBinding(LeadDataControl1.txtEmail, "Text", "Email")
        AddBinding(LeadDataControl1.txtMobile, "Text", "Mobile")
        AddBinding(LeadDataControl1.txtPhone, "Text", "Phone")
        AddBinding(LeadDataControl1.txtPhoneExt, "Text", "PhoneExt")
        AddBinding(LeadDataControl1.txtFax, "Text", "Fax")
        AddBinding(LeadDataControl1.cmbCampaign, "SelectedId", "CampaignID")
        AddBinding(LeadDataControl1.cmbPreferredContactMode, "SelectedId", "PreferredContactModeID")
        AddBinding(LeadDataControl1.txtBoundContactName, "Text", "BoundContactName")

        AddBinding(LeadDataControl1.txtWebsite, "Text", "Website")
        AddBinding(LeadDataControl1.txtNotes, "Text", "Notes")
        AddBinding(LeadDataControl1.AddressBox1, "DefaultAddress", "DefaultAddress")

        AddBinding(LeadDataControl1.cmbLeadQualityID, "SelectedId", "LeadQualityID")
        AddBinding(LeadDataControl1.cmbLeadSourceID, "SelectedId", "LeadSourceID")
        AddBinding(LeadDataControl1.cmbLeadStageID, "SelectedId", "LeadStageID")
        AddBinding(LeadDataControl1.cmbLeadStatusID, "SelectedId", "LeadStatusID")

        ' AddBinding can return Nothing, and the Enabled bindings are added only when the owner
        ' binding exists. Both the combo and its label then follow OwnerIDUnfixed, so a fixed
        ' owner greys both out.
        If (AddBinding(LeadDataControl1.cmbOwner, "SelectedUserId", "EmployeeID") IsNot Nothing) Then
            LeadDataControl1.cmbOwner.DataBindings.Add("Enabled", DataSource, "OwnerIDUnfixed")
            LeadDataControl1.lblOwner.DataBindings.Add("Enabled", DataSource, "OwnerIDUnfixed")
        End If

        AddBinding(LeadDataControl1.lblCreationValue, "Text", "CreationLocal")
        AddBinding(LeadDataControl1.lblLastEditValue, "Text", "LastModifiedLocal")
        ' Assigned and closed dates can be empty; SetNullBinding makes them display "(not set)"
        ' instead of a blank label.
        SetNullBinding(AddBinding(LeadDataControl1.lblAssignedValue, "Text", "AssignedOn"))
        SetNullBinding(AddBinding(LeadDataControl1.lblClosedValue, "Text", "ClosedOn"))

        AddBinding(LeadFieldListEditControl1, "DataSource", "DetailDatas")

        ' Custom tabs are bound only when editing a single record; in group edit they stay
        ' unbound.
        If Not IsGroupEdit Then
            LeadDataTabsControl1.BindingContext = Me.BindingContext
            LeadDataTabsControl1.DataSource = DataSource
            LeadDataTabsControl1.BindCustomTabs()
        End If

    End Sub

    Private Shared Sub SetNullBinding(b As Binding)
        ' Tolerates the Nothing that AddBinding may return, so callers can pass its result
        ' straight in.
        If b Is Nothing Then Return

        ' A Binding applies NullValue only when formatting is enabled, so this must be switched on
        ' first.
        b.FormattingEnabled = True
        b.NullValue = "(not set)"
    End Sub

    Public Overrides Property IsGroupEdit As Boolean
        Get
            Return MyBase.IsGroupEdit
        End Get
        Set(value As Boolean)
            MyBase.IsGroupEdit = value
            ' Only switching group edit on changes the lists: it adds the no-change user entry and
            ' allows a null status. Switching it off does not remove them.
            If IsGroupEdit Then
                If value Then
                    'add blank line to employee list
                    LeadDataControl1.cmbOwner.AddUser(UserInfo.NO_USER_CHANGE)
                    LeadDataControl1.cmbLeadStatusID.NullValueAllowed = True
                End If
            End If

        End Set
    End Property

    Protected Overrides Function CanEditCurrentItem() As Boolean
        ' Without edit access to the lead module, item is Nothing and editing is refused outright.
        Dim item As Lead = If(WellaBexApp.HasAccessToModule(ObjectTypeID.LeadID, AccessPermissionLevels.Edit), DirectCast(CurrentItem, Lead), Nothing)

        If item IsNot Nothing Then
            ' Ownership is checked only for saved leads outside advanced search. For example, a
            ' new lead or an advanced search is editable by anyone with module access, while an
            ' existing lead owned by someone else is not.
            If Not IsAdvancedSearch AndAlso Not item.IsNew AndAlso Not Settings.IsOwner(item) Then
                Return False
            End If
            Return True
        End If

        Return False
    End Function

    Protected Overrides Sub UpdateEditable(canEdit As Boolean)
        ' The lead control refreshes its own editable state before its Enabled flag is set from
        ' canEdit.
        LeadDataControl1.UpdateEditable()
        LeadDataControl1.Enabled = canEdit

        LeadFieldListEditControl1.Enabled = canEdit
        LeadDataTabsControl1.SetEditable(canEdit)
    End Sub
#End Region

    Public Overrides Function ValidateData() As Boolean
        ' Group edits always pass, because blank fields there are not checked.
        If IsGroupEdit Then Return True
        ' Company Name and/or Contact and/or Email are required
        Dim isValid As Boolean = True
        ' The lead is valid if any one of the three fields has text. With only an email filled,
        ' the errors are cleared; with all three blank or whitespace, all three boxes show the
        ' same error.
        If String.IsNullOrWhiteSpace(LeadDataControl1.txtContact.Text) AndAlso String.IsNullOrWhiteSpace(LeadDataControl1.txtCompanyName.Text) AndAlso String.IsNullOrWhiteSpace(LeadDataControl1.txtEmail.Text) Then
            isValid = False
            errorProvider.SetError(LeadDataControl1.txtContact, "Company, OR Contact, OR Email is required.")
            errorProvider.SetError(LeadDataControl1.txtCompanyName, "Company, OR Contact, OR Email is required.")
            errorProvider.SetError(LeadDataControl1.txtEmail, "Company, OR Contact, OR Email is required.")
        Else
            errorProvider.SetError(LeadDataControl1.txtContact, "")
            errorProvider.SetError(LeadDataControl1.txtCompanyName, "")
            errorProvider.SetError(LeadDataControl1.txtEmail, "")
        End If
        Return isValid
    End Function

    ''' <summary>
    ''' Saves the window information to a file that gets loaded up next time the form is opened.
    ''' </summary>
    ''' <param name="sender">The sender</param>
    ''' <param name="e">The eventargs</param>
    Private Sub DataForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        'Save the window information
        My.Settings.QuoteFormSize = Me.Size
        ' The current size is stored in the QuoteFormSize setting and persisted each time the form
        ' closes.
        My.Settings.Save()
    End Sub
End Class
